<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ToolsSettingsControl
    Inherits Torvovia.WinUI.BaseSettingsControl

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
        Me.TabCtrlMain = New DevExpress.XtraTab.XtraTabControl()
        Me.TabPageDatabase = New DevExpress.XtraTab.XtraTabPage()
        Me.TabCtrlDatabase = New DevExpress.XtraTab.XtraTabControl()
        Me.TabPageDbCompare = New DevExpress.XtraTab.XtraTabPage()
        Me.RsSqlCatalogCtrlWith = New Torvovia.WinUI.rsSqlCatalogListControl()
        Me.LblWith = New DevExpress.XtraEditors.LabelControl()
        Me.RsSqlCatalogCtrlCompare = New Torvovia.WinUI.rsSqlCatalogListControl()
        Me.LblCompare = New DevExpress.XtraEditors.LabelControl()
        Me.BtnDoCompare = New DevExpress.XtraEditors.SimpleButton()
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl()
        Me.MEdtResults = New DevExpress.XtraEditors.MemoEdit()
        CType(Me.TabCtrlMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabCtrlMain.SuspendLayout()
        Me.TabPageDatabase.SuspendLayout()
        CType(Me.TabCtrlDatabase, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabCtrlDatabase.SuspendLayout()
        Me.TabPageDbCompare.SuspendLayout()
        CType(Me.RsSqlCatalogCtrlWith, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RsSqlCatalogCtrlCompare, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.MEdtResults.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'TabCtrlMain
        '
        Me.TabCtrlMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabCtrlMain.Location = New System.Drawing.Point(0, 0)
        Me.TabCtrlMain.Name = "TabCtrlMain"
        Me.TabCtrlMain.SelectedTabPage = Me.TabPageDatabase
        Me.TabCtrlMain.Size = New System.Drawing.Size(734, 400)
        Me.TabCtrlMain.TabIndex = 0
        Me.TabCtrlMain.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.TabPageDatabase})
        '
        'TabPageDatabase
        '
        Me.TabPageDatabase.Controls.Add(Me.TabCtrlDatabase)
        Me.TabPageDatabase.Name = "TabPageDatabase"
        Me.TabPageDatabase.Size = New System.Drawing.Size(728, 372)
        Me.TabPageDatabase.Text = "Database"
        '
        'TabCtrlDatabase
        '
        Me.TabCtrlDatabase.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabCtrlDatabase.Location = New System.Drawing.Point(0, 0)
        Me.TabCtrlDatabase.Name = "TabCtrlDatabase"
        Me.TabCtrlDatabase.SelectedTabPage = Me.TabPageDbCompare
        Me.TabCtrlDatabase.Size = New System.Drawing.Size(728, 372)
        Me.TabCtrlDatabase.TabIndex = 1
        Me.TabCtrlDatabase.TabPages.AddRange(New DevExpress.XtraTab.XtraTabPage() {Me.TabPageDbCompare})
        '
        'TabPageDbCompare
        '
        Me.TabPageDbCompare.Controls.Add(Me.MEdtResults)
        Me.TabPageDbCompare.Controls.Add(Me.LabelControl1)
        Me.TabPageDbCompare.Controls.Add(Me.BtnDoCompare)
        Me.TabPageDbCompare.Controls.Add(Me.RsSqlCatalogCtrlWith)
        Me.TabPageDbCompare.Controls.Add(Me.LblWith)
        Me.TabPageDbCompare.Controls.Add(Me.RsSqlCatalogCtrlCompare)
        Me.TabPageDbCompare.Controls.Add(Me.LblCompare)
        Me.TabPageDbCompare.Name = "TabPageDbCompare"
        Me.TabPageDbCompare.Size = New System.Drawing.Size(722, 344)
        Me.TabPageDbCompare.Text = "Compare"
        '
        'RsSqlCatalogCtrlWith
        '
        Me.RsSqlCatalogCtrlWith.EditValue = Nothing
        Me.RsSqlCatalogCtrlWith.Location = New System.Drawing.Point(391, 17)
        Me.RsSqlCatalogCtrlWith.Name = "RsSqlCatalogCtrlWith"
        Me.RsSqlCatalogCtrlWith.ReadOnly = False
        Me.RsSqlCatalogCtrlWith.Size = New System.Drawing.Size(225, 20)
        Me.RsSqlCatalogCtrlWith.TabIndex = 3
        '
        'LblWith
        '
        Me.LblWith.Location = New System.Drawing.Point(339, 17)
        Me.LblWith.Name = "LblWith"
        Me.LblWith.Size = New System.Drawing.Size(20, 13)
        Me.LblWith.TabIndex = 2
        Me.LblWith.Text = "with"
        '
        'RsSqlCatalogCtrlCompare
        '
        Me.RsSqlCatalogCtrlCompare.EditValue = Nothing
        Me.RsSqlCatalogCtrlCompare.Location = New System.Drawing.Point(85, 17)
        Me.RsSqlCatalogCtrlCompare.Name = "RsSqlCatalogCtrlCompare"
        Me.RsSqlCatalogCtrlCompare.ReadOnly = False
        Me.RsSqlCatalogCtrlCompare.Size = New System.Drawing.Size(225, 20)
        Me.RsSqlCatalogCtrlCompare.TabIndex = 1
        '
        'LblCompare
        '
        Me.LblCompare.Location = New System.Drawing.Point(19, 17)
        Me.LblCompare.Name = "LblCompare"
        Me.LblCompare.Size = New System.Drawing.Size(43, 13)
        Me.LblCompare.TabIndex = 0
        Me.LblCompare.Text = "Compare"
        '
        'BtnDoCompare
        '
        Me.BtnDoCompare.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnDoCompare.Location = New System.Drawing.Point(634, 17)
        Me.BtnDoCompare.Name = "BtnDoCompare"
        Me.BtnDoCompare.Size = New System.Drawing.Size(75, 23)
        Me.BtnDoCompare.TabIndex = 5
        Me.BtnDoCompare.Text = "Compare"
        '
        'LabelControl1
        '
        Me.LabelControl1.Location = New System.Drawing.Point(19, 56)
        Me.LabelControl1.Name = "LabelControl1"
        Me.LabelControl1.Size = New System.Drawing.Size(57, 13)
        Me.LabelControl1.TabIndex = 6
        Me.LabelControl1.Text = "Index Diffs:"
        '
        'MEdtResults
        '
        Me.MEdtResults.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.MEdtResults.Location = New System.Drawing.Point(19, 75)
        Me.MEdtResults.Name = "MEdtResults"
        Me.MEdtResults.Size = New System.Drawing.Size(690, 266)
        Me.MEdtResults.TabIndex = 7
        '
        'ToolsSettingsControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TabCtrlMain)
        Me.Name = "ToolsSettingsControl"
        CType(Me.TabCtrlMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabCtrlMain.ResumeLayout(False)
        Me.TabPageDatabase.ResumeLayout(False)
        CType(Me.TabCtrlDatabase, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabCtrlDatabase.ResumeLayout(False)
        Me.TabPageDbCompare.ResumeLayout(False)
        Me.TabPageDbCompare.PerformLayout()
        CType(Me.RsSqlCatalogCtrlWith, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RsSqlCatalogCtrlCompare, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.MEdtResults.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TabCtrlMain As DevExpress.XtraTab.XtraTabControl
    Friend WithEvents TabPageDatabase As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents TabCtrlDatabase As DevExpress.XtraTab.XtraTabControl
    Friend WithEvents TabPageDbCompare As DevExpress.XtraTab.XtraTabPage
    Friend WithEvents LblCompare As DevExpress.XtraEditors.LabelControl
    Friend WithEvents RsSqlCatalogCtrlWith As rsSqlCatalogListControl
    Friend WithEvents LblWith As DevExpress.XtraEditors.LabelControl
    Friend WithEvents RsSqlCatalogCtrlCompare As rsSqlCatalogListControl
    Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents BtnDoCompare As DevExpress.XtraEditors.SimpleButton
    Friend WithEvents MEdtResults As DevExpress.XtraEditors.MemoEdit
End Class
