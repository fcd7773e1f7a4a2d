<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SyncDataListForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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
        Me.PanelControlTop = New DevExpress.XtraEditors.PanelControl()
        Me.LookUpEditDataTables = New DevExpress.XtraEditors.LookUpEdit()
        Me.LabelControl2 = New DevExpress.XtraEditors.LabelControl()
        Me.LookUpEditDataSets = New DevExpress.XtraEditors.LookUpEdit()
        Me.LabelControl1 = New DevExpress.XtraEditors.LabelControl()
        Me.GridControlDataSync = New DevExpress.XtraGrid.GridControl()
        Me.GridViewDataSync = New DevExpress.XtraGrid.Views.Grid.GridView()
        Me.SimpleButtonGridRefresh = New DevExpress.XtraEditors.SimpleButton()
        CType(Me.PanelControlTop, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.PanelControlTop.SuspendLayout()
        CType(Me.LookUpEditDataTables.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.LookUpEditDataSets.Properties, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridControlDataSync, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridViewDataSync, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PanelControlTop
        '
        Me.PanelControlTop.Controls.Add(Me.SimpleButtonGridRefresh)
        Me.PanelControlTop.Controls.Add(Me.LookUpEditDataTables)
        Me.PanelControlTop.Controls.Add(Me.LabelControl2)
        Me.PanelControlTop.Controls.Add(Me.LookUpEditDataSets)
        Me.PanelControlTop.Controls.Add(Me.LabelControl1)
        Me.PanelControlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.PanelControlTop.Location = New System.Drawing.Point(0, 0)
        Me.PanelControlTop.Name = "PanelControlTop"
        Me.PanelControlTop.Size = New System.Drawing.Size(670, 59)
        Me.PanelControlTop.TabIndex = 0
        '
        'LookUpEditDataTables
        '
        Me.LookUpEditDataTables.Location = New System.Drawing.Point(64, 29)
        Me.LookUpEditDataTables.Name = "LookUpEditDataTables"
        Me.LookUpEditDataTables.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.LookUpEditDataTables.Properties.NullText = ""
        Me.LookUpEditDataTables.Size = New System.Drawing.Size(419, 20)
        Me.LookUpEditDataTables.TabIndex = 3
        '
        'LabelControl2
        '
        Me.LabelControl2.Location = New System.Drawing.Point(6, 32)
        Me.LabelControl2.Name = "LabelControl2"
        Me.LabelControl2.Size = New System.Drawing.Size(52, 13)
        Me.LabelControl2.TabIndex = 2
        Me.LabelControl2.Text = "Data Table"
        '
        'LookUpEditDataSets
        '
        Me.LookUpEditDataSets.Location = New System.Drawing.Point(64, 3)
        Me.LookUpEditDataSets.Name = "LookUpEditDataSets"
        Me.LookUpEditDataSets.Properties.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.LookUpEditDataSets.Properties.NullText = ""
        Me.LookUpEditDataSets.Size = New System.Drawing.Size(419, 20)
        Me.LookUpEditDataSets.TabIndex = 1
        '
        'LabelControl1
        '
        Me.LabelControl1.Location = New System.Drawing.Point(6, 6)
        Me.LabelControl1.Name = "LabelControl1"
        Me.LabelControl1.Size = New System.Drawing.Size(42, 13)
        Me.LabelControl1.TabIndex = 0
        Me.LabelControl1.Text = "Data Set"
        '
        'GridControlDataSync
        '
        Me.GridControlDataSync.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GridControlDataSync.Location = New System.Drawing.Point(0, 59)
        Me.GridControlDataSync.MainView = Me.GridViewDataSync
        Me.GridControlDataSync.Name = "GridControlDataSync"
        Me.GridControlDataSync.Size = New System.Drawing.Size(670, 276)
        Me.GridControlDataSync.TabIndex = 1
        Me.GridControlDataSync.ViewCollection.AddRange(New DevExpress.XtraGrid.Views.Base.BaseView() {Me.GridViewDataSync})
        '
        'GridViewDataSync
        '
        Me.GridViewDataSync.GridControl = Me.GridControlDataSync
        Me.GridViewDataSync.Name = "GridViewDataSync"
        '
        'SimpleButtonGridRefresh
        '
        Me.SimpleButtonGridRefresh.Location = New System.Drawing.Point(583, 12)
        Me.SimpleButtonGridRefresh.Name = "SimpleButtonGridRefresh"
        Me.SimpleButtonGridRefresh.Size = New System.Drawing.Size(75, 23)
        Me.SimpleButtonGridRefresh.TabIndex = 4
        Me.SimpleButtonGridRefresh.Text = "Refresh"
        '
        'SyncDataListForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(670, 335)
        Me.Controls.Add(Me.GridControlDataSync)
        Me.Controls.Add(Me.PanelControlTop)
        Me.Name = "SyncDataListForm"
        Me.Text = "Sync Data List Form"
        CType(Me.PanelControlTop, System.ComponentModel.ISupportInitialize).EndInit()
        Me.PanelControlTop.ResumeLayout(False)
        Me.PanelControlTop.PerformLayout()
        CType(Me.LookUpEditDataTables.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.LookUpEditDataSets.Properties, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridControlDataSync, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridViewDataSync, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents PanelControlTop As DevExpress.XtraEditors.PanelControl
    Friend WithEvents LookUpEditDataSets As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents LabelControl1 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents GridControlDataSync As DevExpress.XtraGrid.GridControl
    Friend WithEvents GridViewDataSync As DevExpress.XtraGrid.Views.Grid.GridView
    Friend WithEvents LookUpEditDataTables As DevExpress.XtraEditors.LookUpEdit
    Friend WithEvents LabelControl2 As DevExpress.XtraEditors.LabelControl
    Friend WithEvents SimpleButtonGridRefresh As DevExpress.XtraEditors.SimpleButton
End Class
