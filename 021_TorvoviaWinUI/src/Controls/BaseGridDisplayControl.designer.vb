Namespace Controls
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BaseGridDisplayControl
    Inherits DevExpress.XtraEditors.XtraUserControl

    'UserControl1 overrides dispose to clean up the component list.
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
        Me.NavBarControl1 = New DevExpress.XtraNavBar.NavBarControl()
        Me.nbgFilters = New DevExpress.XtraNavBar.NavBarGroup()
        Me.NavBarGroupControlContainer1 = New DevExpress.XtraNavBar.NavBarGroupControlContainer()
        Me.SplitterControl1 = New DevExpress.XtraEditors.SplitterControl()
        Me.StandaloneBarDockControl1 = New DevExpress.XtraBars.StandaloneBarDockControl()
        Me.BarManager1 = New DevExpress.XtraBars.BarManager(Me.components)
        Me.Bar1 = New DevExpress.XtraBars.Bar()
        Me.bbiPrint = New DevExpress.XtraBars.BarButtonItem()
        Me.bbiPreview = New DevExpress.XtraBars.BarButtonItem()
        Me.bbiExport = New DevExpress.XtraBars.BarButtonItem()
        Me.barDockControlTop = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlBottom = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlLeft = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlRight = New DevExpress.XtraBars.BarDockControl()
        Me.BarSubItem1 = New DevExpress.XtraBars.BarSubItem()
        Me.BarSubItem2 = New DevExpress.XtraBars.BarSubItem()
        Me.BarButtonItem1 = New DevExpress.XtraBars.BarButtonItem()
        Me.GridContainerPanel = New DevExpress.XtraEditors.GroupControl()
        Me.BbiFieldChooser = New DevExpress.XtraBars.BarButtonItem()
        CType(Me.NavBarControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.NavBarControl1.SuspendLayout()
        CType(Me.BarManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GridContainerPanel, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'NavBarControl1
        '
        Me.NavBarControl1.ActiveGroup = Me.nbgFilters
        Me.NavBarControl1.ContentButtonHint = Nothing
        Me.NavBarControl1.Controls.Add(Me.NavBarGroupControlContainer1)
        Me.NavBarControl1.Dock = System.Windows.Forms.DockStyle.Left
        Me.NavBarControl1.Groups.AddRange(New DevExpress.XtraNavBar.NavBarGroup() {Me.nbgFilters})
        Me.NavBarControl1.Location = New System.Drawing.Point(0, 0)
        Me.NavBarControl1.Name = "NavBarControl1"
        Me.NavBarControl1.OptionsNavPane.ExpandedWidth = 140
        Me.NavBarControl1.PaintStyleKind = DevExpress.XtraNavBar.NavBarViewKind.NavigationPane
        Me.NavBarControl1.Size = New System.Drawing.Size(181, 414)
        Me.NavBarControl1.TabIndex = 0
        Me.NavBarControl1.Text = "NavBarControl1"
        '
        'nbgFilters
        '
        Me.nbgFilters.Caption = "Filters"
        Me.nbgFilters.ControlContainer = Me.NavBarGroupControlContainer1
        Me.nbgFilters.Expanded = True
        Me.nbgFilters.GroupClientHeight = 80
        Me.nbgFilters.GroupStyle = DevExpress.XtraNavBar.NavBarGroupStyle.ControlContainer
        Me.nbgFilters.Name = "nbgFilters"
        Me.nbgFilters.SmallImage = Global.Torvovia.WinUI.My.Resources.Resources.MenuBar_Filter
        '
        'NavBarGroupControlContainer1
        '
        Me.NavBarGroupControlContainer1.Name = "NavBarGroupControlContainer1"
        Me.NavBarGroupControlContainer1.Size = New System.Drawing.Size(181, 309)
        Me.NavBarGroupControlContainer1.TabIndex = 0
        '
        'SplitterControl1
        '
        Me.SplitterControl1.Location = New System.Drawing.Point(181, 0)
        Me.SplitterControl1.Name = "SplitterControl1"
        Me.SplitterControl1.Size = New System.Drawing.Size(5, 414)
        Me.SplitterControl1.TabIndex = 1
        Me.SplitterControl1.TabStop = False
        '
        'StandaloneBarDockControl1
        '
        Me.StandaloneBarDockControl1.CausesValidation = False
        Me.StandaloneBarDockControl1.Dock = System.Windows.Forms.DockStyle.Top
        Me.StandaloneBarDockControl1.Location = New System.Drawing.Point(186, 0)
        Me.StandaloneBarDockControl1.Name = "StandaloneBarDockControl1"
        Me.StandaloneBarDockControl1.Size = New System.Drawing.Size(369, 25)
        Me.StandaloneBarDockControl1.Text = "StandaloneBarDockControl1"
        '
        'BarManager1
        '
        Me.BarManager1.Bars.AddRange(New DevExpress.XtraBars.Bar() {Me.Bar1})
        Me.BarManager1.DockControls.Add(Me.barDockControlTop)
        Me.BarManager1.DockControls.Add(Me.barDockControlBottom)
        Me.BarManager1.DockControls.Add(Me.barDockControlLeft)
        Me.BarManager1.DockControls.Add(Me.barDockControlRight)
        Me.BarManager1.DockControls.Add(Me.StandaloneBarDockControl1)
        Me.BarManager1.Form = Me
        Me.BarManager1.Items.AddRange(New DevExpress.XtraBars.BarItem() {Me.bbiPreview, Me.BarSubItem1, Me.BarSubItem2, Me.bbiPrint, Me.BarButtonItem1, Me.bbiExport, Me.BbiFieldChooser})
        Me.BarManager1.MainMenu = Me.Bar1
        Me.BarManager1.MaxItemId = 11
        '
        'Bar1
        '
        Me.Bar1.BarName = "Custom 2"
        Me.Bar1.DockCol = 0
        Me.Bar1.DockRow = 0
        Me.Bar1.DockStyle = DevExpress.XtraBars.BarDockStyle.Standalone
        Me.Bar1.FloatLocation = New System.Drawing.Point(241, 184)
        Me.Bar1.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.bbiPrint), New DevExpress.XtraBars.LinkPersistInfo(Me.bbiPreview), New DevExpress.XtraBars.LinkPersistInfo(Me.bbiExport), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.Caption, Me.BbiFieldChooser, "", False, True, True, 0, Nothing, DevExpress.XtraBars.BarItemPaintStyle.Standard, "", "")})
        Me.Bar1.OptionsBar.AllowQuickCustomization = False
        Me.Bar1.OptionsBar.DrawDragBorder = False
        Me.Bar1.OptionsBar.MultiLine = True
        Me.Bar1.OptionsBar.UseWholeRow = True
        Me.Bar1.StandaloneBarDockControl = Me.StandaloneBarDockControl1
        Me.Bar1.Text = "Custom 2"
        '
        'bbiPrint
        '
        Me.bbiPrint.Caption = "Print"
        Me.bbiPrint.Id = 4
        Me.bbiPrint.Name = "bbiPrint"
        '
        'bbiPreview
        '
        Me.bbiPreview.Caption = "Preview"
        Me.bbiPreview.Id = 1
        Me.bbiPreview.Name = "bbiPreview"
        '
        'bbiExport
        '
        Me.bbiExport.Caption = "E&xport"
        Me.bbiExport.Id = 6
        Me.bbiExport.Name = "bbiExport"
        '
        'barDockControlTop
        '
        Me.barDockControlTop.CausesValidation = False
        Me.barDockControlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.barDockControlTop.Location = New System.Drawing.Point(0, 0)
        Me.barDockControlTop.Size = New System.Drawing.Size(555, 0)
        '
        'barDockControlBottom
        '
        Me.barDockControlBottom.CausesValidation = False
        Me.barDockControlBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.barDockControlBottom.Location = New System.Drawing.Point(0, 414)
        Me.barDockControlBottom.Size = New System.Drawing.Size(555, 0)
        '
        'barDockControlLeft
        '
        Me.barDockControlLeft.CausesValidation = False
        Me.barDockControlLeft.Dock = System.Windows.Forms.DockStyle.Left
        Me.barDockControlLeft.Location = New System.Drawing.Point(0, 0)
        Me.barDockControlLeft.Size = New System.Drawing.Size(0, 414)
        '
        'barDockControlRight
        '
        Me.barDockControlRight.CausesValidation = False
        Me.barDockControlRight.Dock = System.Windows.Forms.DockStyle.Right
        Me.barDockControlRight.Location = New System.Drawing.Point(555, 0)
        Me.barDockControlRight.Size = New System.Drawing.Size(0, 414)
        '
        'BarSubItem1
        '
        Me.BarSubItem1.Caption = "Export"
        Me.BarSubItem1.Id = 2
        Me.BarSubItem1.Name = "BarSubItem1"
        '
        'BarSubItem2
        '
        Me.BarSubItem2.Caption = "Export"
        Me.BarSubItem2.Id = 3
        Me.BarSubItem2.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.BarButtonItem1)})
        Me.BarSubItem2.Name = "BarSubItem2"
        '
        'BarButtonItem1
        '
        Me.BarButtonItem1.Caption = "Excel (*.xls)"
        Me.BarButtonItem1.Id = 5
        Me.BarButtonItem1.Name = "BarButtonItem1"
        '
        'GridContainerPanel
        '
        Me.GridContainerPanel.AppearanceCaption.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GridContainerPanel.AppearanceCaption.Options.UseFont = True
        Me.GridContainerPanel.AppearanceCaption.Options.UseTextOptions = True
        Me.GridContainerPanel.AppearanceCaption.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.GridContainerPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GridContainerPanel.Location = New System.Drawing.Point(186, 25)
        Me.GridContainerPanel.Name = "GridContainerPanel"
        Me.GridContainerPanel.Size = New System.Drawing.Size(369, 389)
        Me.GridContainerPanel.TabIndex = 5
        Me.GridContainerPanel.Text = "Grid Container"
        '
        'BbiFieldChooser
        '
        Me.BbiFieldChooser.Caption = "Field Chooser"
        Me.BbiFieldChooser.Glyph = Global.Torvovia.WinUI.My.Resources.Resources.contentarrangeinrows_16x16
        Me.BbiFieldChooser.Hint = "Field Chooser"
        Me.BbiFieldChooser.Id = 10
        Me.BbiFieldChooser.Name = "BbiFieldChooser"
        '
        'BaseGridDisplayControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.GridContainerPanel)
        Me.Controls.Add(Me.StandaloneBarDockControl1)
        Me.Controls.Add(Me.SplitterControl1)
        Me.Controls.Add(Me.NavBarControl1)
        Me.Controls.Add(Me.barDockControlLeft)
        Me.Controls.Add(Me.barDockControlRight)
        Me.Controls.Add(Me.barDockControlBottom)
        Me.Controls.Add(Me.barDockControlTop)
        Me.Name = "BaseGridDisplayControl"
        Me.Size = New System.Drawing.Size(555, 414)
        CType(Me.NavBarControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.NavBarControl1.ResumeLayout(False)
        CType(Me.BarManager1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GridContainerPanel, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Protected Friend WithEvents NavBarControl1 As DevExpress.XtraNavBar.NavBarControl
    Protected Friend WithEvents nbgFilters As DevExpress.XtraNavBar.NavBarGroup
    Protected Friend WithEvents SplitterControl1 As DevExpress.XtraEditors.SplitterControl
    Protected Friend WithEvents NavBarGroupControlContainer1 As DevExpress.XtraNavBar.NavBarGroupControlContainer
    Protected Friend WithEvents StandaloneBarDockControl1 As DevExpress.XtraBars.StandaloneBarDockControl
    Protected Friend WithEvents BarManager1 As DevExpress.XtraBars.BarManager
    Protected Friend WithEvents Bar1 As DevExpress.XtraBars.Bar
    Protected Friend WithEvents barDockControlTop As DevExpress.XtraBars.BarDockControl
    Protected Friend WithEvents barDockControlBottom As DevExpress.XtraBars.BarDockControl
    Protected Friend WithEvents barDockControlLeft As DevExpress.XtraBars.BarDockControl
    Protected Friend WithEvents barDockControlRight As DevExpress.XtraBars.BarDockControl
    Protected Friend WithEvents bbiPreview As DevExpress.XtraBars.BarButtonItem
    Protected Friend WithEvents BarSubItem2 As DevExpress.XtraBars.BarSubItem
    Protected Friend WithEvents BarSubItem1 As DevExpress.XtraBars.BarSubItem
    Protected Friend WithEvents bbiPrint As DevExpress.XtraBars.BarButtonItem
    Protected Friend WithEvents BarButtonItem1 As DevExpress.XtraBars.BarButtonItem
    Protected Friend WithEvents bbiExport As DevExpress.XtraBars.BarButtonItem
    Protected Friend WithEvents GridContainerPanel As DevExpress.XtraEditors.GroupControl
    Friend WithEvents BbiFieldChooser As DevExpress.XtraBars.BarButtonItem

End Class
End Namespace
