<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DesktopCanvas
  Inherits DevExpress.XtraEditors.XtraUserControl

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
    Me.components = New System.ComponentModel.Container()
    Me.DockManager1 = New DevExpress.XtraBars.Docking.DockManager(Me.components)
    Me.BarManager1 = New DevExpress.XtraBars.BarManager(Me.components)
    Me.barDockControlTop = New DevExpress.XtraBars.BarDockControl()
    Me.barDockControlBottom = New DevExpress.XtraBars.BarDockControl()
    Me.barDockControlLeft = New DevExpress.XtraBars.BarDockControl()
    Me.barDockControlRight = New DevExpress.XtraBars.BarDockControl()
    Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
    Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
    Me.RefreshStatisticsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.DrillDownToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.separatorImportExport = New System.Windows.Forms.ToolStripSeparator()
    Me.ExportStatisticsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.ImportStatisticsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator()
    Me.RefreshStatisticToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.EditStstisticToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.AddStatisticFilterToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.EditFilterToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.RemoveFilterToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
    Me.lblError = New DevExpress.XtraEditors.LabelControl()
    Me.RefreshWorker = New System.ComponentModel.BackgroundWorker()
    Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
    Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
    Me.SaveFileDialog1 = New System.Windows.Forms.SaveFileDialog()
    Me.TmrContextMnuTemporarySuppress = New System.Windows.Forms.Timer(Me.components)
    CType(Me.DockManager1, System.ComponentModel.ISupportInitialize).BeginInit()
    CType(Me.BarManager1, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.ContextMenuStrip1.SuspendLayout()
    Me.SuspendLayout()
    '
    'DockManager1
    '
    Me.DockManager1.Form = Me
    Me.DockManager1.MenuManager = Me.BarManager1
    Me.DockManager1.TopZIndexControls.AddRange(New String() {"DevExpress.XtraBars.BarDockControl", "DevExpress.XtraBars.StandaloneBarDockControl", "System.Windows.Forms.StatusBar", "DevExpress.XtraBars.Ribbon.RibbonStatusBar", "DevExpress.XtraBars.Ribbon.RibbonControl", "DevExpress.XtraEditors.PanelControl"})
    '
    'BarManager1
    '
    Me.BarManager1.DockControls.Add(Me.barDockControlTop)
    Me.BarManager1.DockControls.Add(Me.barDockControlBottom)
    Me.BarManager1.DockControls.Add(Me.barDockControlLeft)
    Me.BarManager1.DockControls.Add(Me.barDockControlRight)
    Me.BarManager1.DockManager = Me.DockManager1
    Me.BarManager1.Form = Me
    Me.BarManager1.MaxItemId = 0
    '
    'barDockControlTop
    '
    Me.barDockControlTop.CausesValidation = False
    Me.barDockControlTop.Dock = System.Windows.Forms.DockStyle.Top
    Me.barDockControlTop.Location = New System.Drawing.Point(0, 0)
    Me.barDockControlTop.Manager = Me.BarManager1
    Me.barDockControlTop.Size = New System.Drawing.Size(200, 0)
    '
    'barDockControlBottom
    '
    Me.barDockControlBottom.CausesValidation = False
    Me.barDockControlBottom.Dock = System.Windows.Forms.DockStyle.Bottom
    Me.barDockControlBottom.Location = New System.Drawing.Point(0, 100)
    Me.barDockControlBottom.Manager = Me.BarManager1
    Me.barDockControlBottom.Size = New System.Drawing.Size(200, 0)
    '
    'barDockControlLeft
    '
    Me.barDockControlLeft.CausesValidation = False
    Me.barDockControlLeft.Dock = System.Windows.Forms.DockStyle.Left
    Me.barDockControlLeft.Location = New System.Drawing.Point(0, 0)
    Me.barDockControlLeft.Manager = Me.BarManager1
    Me.barDockControlLeft.Size = New System.Drawing.Size(0, 100)
    '
    'barDockControlRight
    '
    Me.barDockControlRight.CausesValidation = False
    Me.barDockControlRight.Dock = System.Windows.Forms.DockStyle.Right
    Me.barDockControlRight.Location = New System.Drawing.Point(200, 0)
    Me.barDockControlRight.Manager = Me.BarManager1
    Me.barDockControlRight.Size = New System.Drawing.Size(0, 100)
    '
    'ContextMenuStrip1
    '
    Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem1, Me.RefreshStatisticsToolStripMenuItem, Me.DrillDownToolStripMenuItem, Me.separatorImportExport, Me.ExportStatisticsToolStripMenuItem, Me.ImportStatisticsToolStripMenuItem, Me.ToolStripMenuItem2, Me.RefreshStatisticToolStripMenuItem, Me.EditStstisticToolStripMenuItem, Me.AddStatisticFilterToolStripMenuItem, Me.EditFilterToolStripMenuItem, Me.RemoveFilterToolStripMenuItem})
    Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
    Me.ContextMenuStrip1.Size = New System.Drawing.Size(233, 236)
    '
    'ToolStripMenuItem1
    '
    Me.ToolStripMenuItem1.Image = My.Resources.Resources.MenuBar_Plus
    Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
    Me.ToolStripMenuItem1.Size = New System.Drawing.Size(232, 22)
    Me.ToolStripMenuItem1.Text = "Add Statistics Control"
    '
    'RefreshStatisticsToolStripMenuItem
    '
    Me.RefreshStatisticsToolStripMenuItem.Image = My.Resources.Resources.MenuBar_Refresh
    Me.RefreshStatisticsToolStripMenuItem.Name = "RefreshStatisticsToolStripMenuItem"
    Me.RefreshStatisticsToolStripMenuItem.Size = New System.Drawing.Size(232, 22)
    Me.RefreshStatisticsToolStripMenuItem.Text = "Refresh All Statistics"
    '
    'DrillDownToolStripMenuItem
    '
    Me.DrillDownToolStripMenuItem.Image = My.Resources.Resources.MenuBar_Link
    Me.DrillDownToolStripMenuItem.Name = "DrillDownToolStripMenuItem"
    Me.DrillDownToolStripMenuItem.Size = New System.Drawing.Size(232, 22)
    Me.DrillDownToolStripMenuItem.Text = "Drill Down "
    Me.DrillDownToolStripMenuItem.Visible = False
    '
    'separatorImportExport
    '
    Me.separatorImportExport.Name = "separatorImportExport"
    Me.separatorImportExport.Size = New System.Drawing.Size(229, 6)
    '
    'ExportStatisticsToolStripMenuItem
    '
    Me.ExportStatisticsToolStripMenuItem.Name = "ExportStatisticsToolStripMenuItem"
    Me.ExportStatisticsToolStripMenuItem.Size = New System.Drawing.Size(232, 22)
    Me.ExportStatisticsToolStripMenuItem.Text = "Export Statistics"
    '
    'ImportStatisticsToolStripMenuItem
    '
    Me.ImportStatisticsToolStripMenuItem.Name = "ImportStatisticsToolStripMenuItem"
    Me.ImportStatisticsToolStripMenuItem.Size = New System.Drawing.Size(232, 22)
    Me.ImportStatisticsToolStripMenuItem.Text = "Import Statistics"
    '
    'ToolStripMenuItem2
    '
    Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
    Me.ToolStripMenuItem2.Size = New System.Drawing.Size(229, 6)
    '
    'RefreshStatisticToolStripMenuItem
    '
    Me.RefreshStatisticToolStripMenuItem.Name = "RefreshStatisticToolStripMenuItem"
    Me.RefreshStatisticToolStripMenuItem.Size = New System.Drawing.Size(232, 22)
    Me.RefreshStatisticToolStripMenuItem.Text = "Refresh Statistic (Cache Reset)"
    '
    'EditStstisticToolStripMenuItem
    '
    Me.EditStstisticToolStripMenuItem.Name = "EditStstisticToolStripMenuItem"
    Me.EditStstisticToolStripMenuItem.Size = New System.Drawing.Size(232, 22)
    Me.EditStstisticToolStripMenuItem.Text = "Edit Statistic"
    '
    'AddStatisticFilterToolStripMenuItem
    '
    Me.AddStatisticFilterToolStripMenuItem.Name = "AddStatisticFilterToolStripMenuItem"
    Me.AddStatisticFilterToolStripMenuItem.Size = New System.Drawing.Size(232, 22)
    Me.AddStatisticFilterToolStripMenuItem.Text = "Add Filter"
    '
    'EditFilterToolStripMenuItem
    '
    Me.EditFilterToolStripMenuItem.Name = "EditFilterToolStripMenuItem"
    Me.EditFilterToolStripMenuItem.Size = New System.Drawing.Size(232, 22)
    Me.EditFilterToolStripMenuItem.Text = "EditFilter"
    '
    'RemoveFilterToolStripMenuItem
    '
    Me.RemoveFilterToolStripMenuItem.Name = "RemoveFilterToolStripMenuItem"
    Me.RemoveFilterToolStripMenuItem.Size = New System.Drawing.Size(232, 22)
    Me.RemoveFilterToolStripMenuItem.Text = "Remove Filter"
    '
    'lblError
    '
    Me.lblError.Appearance.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.lblError.Appearance.Options.UseFont = True
    Me.lblError.Location = New System.Drawing.Point(23, 16)
    Me.lblError.Name = "lblError"
    Me.lblError.Size = New System.Drawing.Size(0, 13)
    Me.lblError.TabIndex = 5
    '
    'OpenFileDialog1
    '
    Me.OpenFileDialog1.DefaultExt = "xml"
    '
    'TmrContextMnuTemporarySuppress
    '
    Me.TmrContextMnuTemporarySuppress.Interval = 1000
    '
    'DesktopCanvas
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.ContextMenuStrip = Me.ContextMenuStrip1
    Me.Controls.Add(Me.lblError)
    Me.Controls.Add(Me.barDockControlLeft)
    Me.Controls.Add(Me.barDockControlRight)
    Me.Controls.Add(Me.barDockControlBottom)
    Me.Controls.Add(Me.barDockControlTop)
    Me.Name = "DesktopCanvas"
    Me.Size = New System.Drawing.Size(200, 100)
    CType(Me.DockManager1, System.ComponentModel.ISupportInitialize).EndInit()
    CType(Me.BarManager1, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ContextMenuStrip1.ResumeLayout(False)
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub

  Friend WithEvents DockManager1 As DevExpress.XtraBars.Docking.DockManager
  Friend WithEvents ContextMenuStrip1 As System.Windows.Forms.ContextMenuStrip
  Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents lblError As DevExpress.XtraEditors.LabelControl
  Friend WithEvents RefreshStatisticsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
  Friend WithEvents RefreshWorker As System.ComponentModel.BackgroundWorker
  Friend WithEvents Timer1 As System.Windows.Forms.Timer
  Friend WithEvents DrillDownToolStripMenuItem As ToolStripMenuItem
  Friend WithEvents separatorImportExport As ToolStripSeparator
  Friend WithEvents ExportStatisticsToolStripMenuItem As ToolStripMenuItem
  Friend WithEvents ImportStatisticsToolStripMenuItem As ToolStripMenuItem
  Friend WithEvents SaveFileDialog1 As SaveFileDialog
  Friend WithEvents barDockControlLeft As DevExpress.XtraBars.BarDockControl
  Friend WithEvents barDockControlRight As DevExpress.XtraBars.BarDockControl
  Friend WithEvents barDockControlBottom As DevExpress.XtraBars.BarDockControl
  Friend WithEvents barDockControlTop As DevExpress.XtraBars.BarDockControl
  Friend WithEvents BarManager1 As DevExpress.XtraBars.BarManager
  Friend WithEvents OpenFileDialog1 As OpenFileDialog
  Friend WithEvents ToolStripMenuItem2 As ToolStripSeparator
  Friend WithEvents EditStstisticToolStripMenuItem As ToolStripMenuItem
  Friend WithEvents AddStatisticFilterToolStripMenuItem As ToolStripMenuItem
  Friend WithEvents RemoveFilterToolStripMenuItem As ToolStripMenuItem
  Friend WithEvents RefreshStatisticToolStripMenuItem As ToolStripMenuItem
  Friend WithEvents EditFilterToolStripMenuItem As ToolStripMenuItem
  Friend WithEvents TmrContextMnuTemporarySuppress As System.Windows.Forms.Timer
End Class
