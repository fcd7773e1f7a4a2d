<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RsDateTimeEdit
    Inherits Torvovia.WinUI.rsBaseEdit

    'UserControl overrides dispose to clean up the component list.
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
        Me.DteControl = New DevExpress.XtraEditors.DateEdit()
        CType(Me.DteControl.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DteControl.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'DteControl
        '
        Me.DteControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DteControl.EditValue = Nothing
        Me.DteControl.Location = New System.Drawing.Point(0, 0)
        Me.DteControl.Name = "DteControl"
        Me.DteControl.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.DteControl.Properties.CalendarTimeEditing = DevExpress.Utils.DefaultBoolean.[True]
        Me.DteControl.Properties.CalendarTimeProperties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.DteControl.Properties.CalendarView = DevExpress.XtraEditors.Repository.CalendarView.Classic
        Me.DteControl.Properties.Mask.EditMask = "g"
        Me.DteControl.Properties.Mask.UseMaskAsDisplayFormat = True
        Me.DteControl.Properties.VistaDisplayMode = DevExpress.Utils.DefaultBoolean.[True]
        Me.DteControl.Size = New System.Drawing.Size(254, 20)
        Me.DteControl.TabIndex = 0
        '
        'RsDateTimeEdit
        '
        Me.Controls.Add(Me.DteControl)
        Me.Name = "RsDateTimeEdit"
        Me.Size = New System.Drawing.Size(254, 19)
        CType(Me.DteControl.Properties.CalendarTimeProperties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DteControl.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents DteControl As DevExpress.XtraEditors.DateEdit
End Class
