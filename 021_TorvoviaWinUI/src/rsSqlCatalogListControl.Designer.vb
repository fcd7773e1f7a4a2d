<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class rsSqlCatalogListControl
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
        Me.CmbSqlCatalogs = New DevExpress.XtraEditors.LookUpEdit()
        CType(Me.CmbSqlCatalogs.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'CmbSqlCatalogs
        '
        Me.CmbSqlCatalogs.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CmbSqlCatalogs.Location = New System.Drawing.Point(0, 0)
        Me.CmbSqlCatalogs.Name = "CmbSqlCatalogs"
        Me.CmbSqlCatalogs.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.CmbSqlCatalogs.Properties.NullText = ""
        Me.CmbSqlCatalogs.Size = New System.Drawing.Size(367, 20)
        Me.CmbSqlCatalogs.TabIndex = 0
        '
        'rsSqlCatalogListControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.CmbSqlCatalogs)
        Me.Name = "rsSqlCatalogListControl"
        Me.Size = New System.Drawing.Size(367, 20)
        CType(Me.CmbSqlCatalogs.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents CmbSqlCatalogs As DevExpress.XtraEditors.LookUpEdit
End Class
