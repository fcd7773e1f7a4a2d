Option Explicit On 
Option Infer Off
Option Strict On

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DataGridOrPivotGridSettingsControl
    Inherits BaseSettingsControl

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
        Me.GrpExportToExcel = New DevExpress.XtraEditors.GroupControl()
        Me.ChkUseExporterFactoryMethod = New DevExpress.XtraEditors.CheckEdit()
        Me.GrpPivotSettings = New DevExpress.XtraEditors.GroupControl()
        Me.ChkUseLinqAsDatasource = New DevExpress.XtraEditors.CheckEdit()
        CType(Me.GrpExportToExcel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GrpExportToExcel.SuspendLayout()
        CType(Me.ChkUseExporterFactoryMethod.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GrpPivotSettings, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GrpPivotSettings.SuspendLayout()
        CType(Me.ChkUseLinqAsDatasource.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GrpExportToExcel
        '
        Me.GrpExportToExcel.Controls.Add(Me.ChkUseExporterFactoryMethod)
        Me.GrpExportToExcel.Location = New System.Drawing.Point(14, 0)
        Me.GrpExportToExcel.Name = "GrpExportToExcel"
        Me.GrpExportToExcel.Size = New System.Drawing.Size(222, 100)
        Me.GrpExportToExcel.TabIndex = 3
        Me.GrpExportToExcel.Text = "Export To Excel"
        '
        'ChkUseExporterFactoryMethod
        '
        Me.ChkUseExporterFactoryMethod.Location = New System.Drawing.Point(14, 33)
        Me.ChkUseExporterFactoryMethod.Name = "ChkUseExporterFactoryMethod"
        Me.ChkUseExporterFactoryMethod.Properties.Caption = "Use Exporter Factory Method"
        Me.ChkUseExporterFactoryMethod.Size = New System.Drawing.Size(170, 19)
        Me.ChkUseExporterFactoryMethod.TabIndex = 1
        '
        'GrpPivotSettings
        '
        Me.GrpPivotSettings.Controls.Add(Me.ChkUseLinqAsDatasource)
        Me.GrpPivotSettings.Location = New System.Drawing.Point(14, 106)
        Me.GrpPivotSettings.Name = "GrpPivotSettings"
        Me.GrpPivotSettings.Size = New System.Drawing.Size(400, 100)
        Me.GrpPivotSettings.TabIndex = 4
        Me.GrpPivotSettings.Text = "Pivots"
        '
        'ChkUseLinqAsDatasource
        '
        Me.ChkUseLinqAsDatasource.Location = New System.Drawing.Point(14, 33)
        Me.ChkUseLinqAsDatasource.Name = "ChkUseLinqAsDatasource"
        Me.ChkUseLinqAsDatasource.Properties.Caption = "Use LINQ As Datasource"
        Me.ChkUseLinqAsDatasource.Size = New System.Drawing.Size(170, 19)
        Me.ChkUseLinqAsDatasource.TabIndex = 1
        '
        'DataGridOrPivotGridSettingsControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.GrpPivotSettings)
        Me.Controls.Add(Me.GrpExportToExcel)
        Me.Name = "DataGridOrPivotGridSettingsControl"
        Me.Size = New System.Drawing.Size(699, 323)
        CType(Me.GrpExportToExcel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GrpExportToExcel.ResumeLayout(False)
        CType(Me.ChkUseExporterFactoryMethod.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GrpPivotSettings, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GrpPivotSettings.ResumeLayout(False)
        CType(Me.ChkUseLinqAsDatasource.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GrpExportToExcel As DevExpress.XtraEditors.GroupControl
    Friend WithEvents ChkUseExporterFactoryMethod As DevExpress.XtraEditors.CheckEdit
    Friend WithEvents GrpPivotSettings As DevExpress.XtraEditors.GroupControl
    Friend WithEvents ChkUseLinqAsDatasource As DevExpress.XtraEditors.CheckEdit

End Class
