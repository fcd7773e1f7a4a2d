<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class rsSqlTableListControl
    Inherits rsBaseEdit
    Implements System.ComponentModel.ISupportInitialize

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
        Me.CmbSqlTables = New DevExpress.XtraEditors.LookUpEdit()
        Me.CmbTableSchema = New DevExpress.XtraEditors.LookUpEdit()
        CType(Me.CmbSqlTables.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmbTableSchema.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'CmbSqlTables
        '
        Me.CmbSqlTables.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CmbSqlTables.Location = New System.Drawing.Point(139, 0)
        Me.CmbSqlTables.Name = "CmbSqlTables"
        Me.CmbSqlTables.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.CmbSqlTables.Properties.NullText = ""
        Me.CmbSqlTables.Size = New System.Drawing.Size(228, 20)
        Me.CmbSqlTables.TabIndex = 0
        '
        'CmbTableSchema
        '
        Me.CmbTableSchema.Dock = System.Windows.Forms.DockStyle.Left
        Me.CmbTableSchema.Location = New System.Drawing.Point(0, 0)
        Me.CmbTableSchema.Name = "CmbTableSchema"
        Me.CmbTableSchema.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.CmbTableSchema.Properties.NullText = ""
        Me.CmbTableSchema.Size = New System.Drawing.Size(139, 20)
        Me.CmbTableSchema.TabIndex = 1
        Me.CmbTableSchema.TabStop = False
        '
        'rsSqlTableListControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.CmbSqlTables)
        Me.Controls.Add(Me.CmbTableSchema)
        Me.Name = "rsSqlTableListControl"
        Me.Size = New System.Drawing.Size(367, 20)
        CType(Me.CmbSqlTables.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmbTableSchema.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents CmbSqlTables As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents CmbTableSchema As DevExpress.XtraEditors.LookUpEdit
End Class
