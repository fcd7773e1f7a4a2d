Namespace Controls
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BaseChartDisplayControl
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
        Me.NavBarControl1 = New DevExpress.XtraNavBar.NavBarControl()
        Me.nbgFilters = New DevExpress.XtraNavBar.NavBarGroup()
        Me.NavBarGroupControlContainer1 = New DevExpress.XtraNavBar.NavBarGroupControlContainer()
        Me.popupAppearance = New DevExpress.XtraEditors.PopupContainerControl()
        Me.popupStyle = New DevExpress.XtraEditors.PopupContainerControl()
        Me.SplitterControl1 = New DevExpress.XtraEditors.SplitterControl()
        Me.BarManager1 = New DevExpress.XtraBars.BarManager(Me.components)
        Me.Bar2 = New DevExpress.XtraBars.Bar()
        Me.BbiPrint = New DevExpress.XtraBars.BarButtonItem()
        Me.BbiPreview = New DevExpress.XtraBars.BarButtonItem()
        Me.BbiExport = New DevExpress.XtraBars.BarButtonItem()
        Me.BarSubItem1 = New DevExpress.XtraBars.BarSubItem()
        Me.BciShowLabels = New DevExpress.XtraBars.BarCheckItem()
        Me.BarSubItem2 = New DevExpress.XtraBars.BarSubItem()
        Me.BciZoomingAxisX = New DevExpress.XtraBars.BarCheckItem()
        Me.BciZoomingAxisY = New DevExpress.XtraBars.BarCheckItem()
        Me.beiVerticalZoom = New DevExpress.XtraBars.BarEditItem()
        Me.riVerticalZoom = New DevExpress.XtraEditors.Repository.RepositoryItemZoomTrackBar()
        Me.bbiResetVerticalZoom = New DevExpress.XtraBars.BarButtonItem()
        Me.BciScrollingAxisX = New DevExpress.XtraBars.BarCheckItem()
        Me.BciScrollingAxisY = New DevExpress.XtraBars.BarCheckItem()
        Me.BciHotTracking = New DevExpress.XtraBars.BarCheckItem()
        Me.BeiLabelRotation = New DevExpress.XtraBars.BarEditItem()
        Me.RiLableRotation = New DevExpress.XtraEditors.Repository.RepositoryItemZoomTrackBar()
        Me.BbiChartWizard = New DevExpress.XtraBars.BarButtonItem()
        Me.beiChartType = New DevExpress.XtraBars.BarEditItem()
        Me.riCboChartViewType = New DevExpress.XtraEditors.Repository.RepositoryItemComboBox()
        Me.BarEditItem1 = New DevExpress.XtraBars.BarEditItem()
        Me.RpcPallet = New DevExpress.XtraEditors.Repository.RepositoryItemPopupContainerEdit()
        Me.BarEditItem2 = New DevExpress.XtraBars.BarEditItem()
        Me.RpcStyle = New DevExpress.XtraEditors.Repository.RepositoryItemPopupContainerEdit()
        Me.StandaloneBarDockControl1 = New DevExpress.XtraBars.StandaloneBarDockControl()
        Me.barDockControlTop = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlBottom = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlLeft = New DevExpress.XtraBars.BarDockControl()
        Me.barDockControlRight = New DevExpress.XtraBars.BarDockControl()
        Me.ChartContainer = New DevExpress.XtraEditors.GroupControl()
        CType(Me.NavBarControl1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.NavBarControl1.SuspendLayout()
        CType(Me.popupAppearance, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.popupStyle, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.BarManager1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.riVerticalZoom, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RiLableRotation, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.riCboChartViewType, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RpcPallet, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.RpcStyle, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ChartContainer, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.NavBarControl1.PaintStyleKind = DevExpress.XtraNavBar.NavBarViewKind.ExplorerBar
        Me.NavBarControl1.Size = New System.Drawing.Size(202, 500)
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
        Me.nbgFilters.SmallImage = My.Resources.Resources.MenuBar_Filter
        '
        'NavBarGroupControlContainer1
        '
        Me.NavBarGroupControlContainer1.Name = "NavBarGroupControlContainer1"
        Me.NavBarGroupControlContainer1.Size = New System.Drawing.Size(202, 395)
        Me.NavBarGroupControlContainer1.TabIndex = 0
        '
        'popupAppearance
        '
        Me.popupAppearance.Location = New System.Drawing.Point(524, 55)
        Me.popupAppearance.Name = "popupAppearance"
        Me.popupAppearance.Size = New System.Drawing.Size(300, 199)
        Me.popupAppearance.TabIndex = 73
        '
        'popupStyle
        '
        Me.popupStyle.Location = New System.Drawing.Point(189, 75)
        Me.popupStyle.Name = "popupStyle"
        Me.popupStyle.Size = New System.Drawing.Size(635, 233)
        Me.popupStyle.TabIndex = 69
        '
        'SplitterControl1
        '
        Me.SplitterControl1.Location = New System.Drawing.Point(202, 0)
        Me.SplitterControl1.Name = "SplitterControl1"
        Me.SplitterControl1.Size = New System.Drawing.Size(5, 500)
        Me.SplitterControl1.TabIndex = 1
        Me.SplitterControl1.TabStop = False
        '
        'BarManager1
        '
        Me.BarManager1.Bars.AddRange(New DevExpress.XtraBars.Bar() {Me.Bar2})
        Me.BarManager1.DockControls.Add(Me.barDockControlTop)
        Me.BarManager1.DockControls.Add(Me.barDockControlBottom)
        Me.BarManager1.DockControls.Add(Me.barDockControlLeft)
        Me.BarManager1.DockControls.Add(Me.barDockControlRight)
        Me.BarManager1.DockControls.Add(Me.StandaloneBarDockControl1)
        Me.BarManager1.Form = Me
        Me.BarManager1.Items.AddRange(New DevExpress.XtraBars.BarItem() {Me.BbiPrint, Me.BbiPreview, Me.BbiExport, Me.BarSubItem1, Me.BciShowLabels, Me.BciZoomingAxisX, Me.BciScrollingAxisX, Me.BciHotTracking, Me.BarEditItem1, Me.BarEditItem2, Me.BbiChartWizard, Me.beiChartType, Me.beiVerticalZoom, Me.bbiResetVerticalZoom, Me.BeiLabelRotation, Me.BciZoomingAxisY, Me.BciScrollingAxisY, Me.BarSubItem2})
        Me.BarManager1.MainMenu = Me.Bar2
        Me.BarManager1.MaxItemId = 21
        Me.BarManager1.RepositoryItems.AddRange(New DevExpress.XtraEditors.Repository.RepositoryItem() {Me.RpcPallet, Me.RpcStyle, Me.riCboChartViewType, Me.riVerticalZoom, Me.RiLableRotation})
        '
        'Bar2
        '
        Me.Bar2.BarName = "Main menu"
        Me.Bar2.DockCol = 0
        Me.Bar2.DockRow = 0
        Me.Bar2.DockStyle = DevExpress.XtraBars.BarDockStyle.Standalone
        Me.Bar2.FloatLocation = New System.Drawing.Point(233, 154)
        Me.Bar2.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.BbiPrint, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.BbiPreview, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph), New DevExpress.XtraBars.LinkPersistInfo(Me.BbiExport), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.PaintStyle, Me.BarSubItem1, "", True, True, True, 0, Nothing, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph), New DevExpress.XtraBars.LinkPersistInfo(Me.BbiChartWizard), New DevExpress.XtraBars.LinkPersistInfo(CType((DevExpress.XtraBars.BarLinkUserDefines.PaintStyle Or DevExpress.XtraBars.BarLinkUserDefines.Width), DevExpress.XtraBars.BarLinkUserDefines), Me.beiChartType, "", True, True, True, 109, Nothing, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph), New DevExpress.XtraBars.LinkPersistInfo(CType((DevExpress.XtraBars.BarLinkUserDefines.PaintStyle Or DevExpress.XtraBars.BarLinkUserDefines.Width), DevExpress.XtraBars.BarLinkUserDefines), Me.BarEditItem1, "", False, True, True, 148, Nothing, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph), New DevExpress.XtraBars.LinkPersistInfo(CType((DevExpress.XtraBars.BarLinkUserDefines.PaintStyle Or DevExpress.XtraBars.BarLinkUserDefines.Width), DevExpress.XtraBars.BarLinkUserDefines), Me.BarEditItem2, "", False, True, True, 132, Nothing, DevExpress.XtraBars.BarItemPaintStyle.CaptionGlyph)})
        Me.Bar2.OptionsBar.AllowQuickCustomization = False
        Me.Bar2.OptionsBar.DrawDragBorder = False
        Me.Bar2.OptionsBar.MultiLine = True
        Me.Bar2.OptionsBar.UseWholeRow = True
        Me.Bar2.StandaloneBarDockControl = Me.StandaloneBarDockControl1
        Me.Bar2.Text = "Main menu"
        '
        'BbiPrint
        '
        Me.BbiPrint.Caption = "Print"
        Me.BbiPrint.Glyph = My.Resources.Resources.MenuBar_Print
        Me.BbiPrint.Id = 0
        Me.BbiPrint.Name = "BbiPrint"
        '
        'BbiPreview
        '
        Me.BbiPreview.Caption = "Preview"
        Me.BbiPreview.Glyph = My.Resources.Resources.MenuBar_PrintPreview
        Me.BbiPreview.Id = 1
        Me.BbiPreview.Name = "BbiPreview"
        '
        'BbiExport
        '
        Me.BbiExport.Caption = "E&xport Chart"
        Me.BbiExport.Id = 2
        Me.BbiExport.Name = "BbiExport"
        '
        'BarSubItem1
        '
        Me.BarSubItem1.Caption = "Chart Options"
        Me.BarSubItem1.Glyph = My.Resources.Resources.properties_16x16
        Me.BarSubItem1.Id = 3
        Me.BarSubItem1.LargeGlyph = My.Resources.Resources.properties_32x32
        Me.BarSubItem1.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.BciShowLabels), New DevExpress.XtraBars.LinkPersistInfo(Me.BarSubItem2), New DevExpress.XtraBars.LinkPersistInfo(Me.BciHotTracking), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.Width, Me.BeiLabelRotation, "", False, True, True, 101)})
        Me.BarSubItem1.Name = "BarSubItem1"
        '
        'BciShowLabels
        '
        Me.BciShowLabels.Caption = "Show Point Labels"
        Me.BciShowLabels.Id = 4
        Me.BciShowLabels.Name = "BciShowLabels"
        '
        'BarSubItem2
        '
        Me.BarSubItem2.Caption = "Zoom and Scroll"
        Me.BarSubItem2.Id = 20
        Me.BarSubItem2.LinksPersistInfo.AddRange(New DevExpress.XtraBars.LinkPersistInfo() {New DevExpress.XtraBars.LinkPersistInfo(Me.BciZoomingAxisX), New DevExpress.XtraBars.LinkPersistInfo(Me.BciZoomingAxisY), New DevExpress.XtraBars.LinkPersistInfo(DevExpress.XtraBars.BarLinkUserDefines.Width, Me.beiVerticalZoom, "", False, True, True, 120), New DevExpress.XtraBars.LinkPersistInfo(Me.bbiResetVerticalZoom), New DevExpress.XtraBars.LinkPersistInfo(Me.BciScrollingAxisX, True), New DevExpress.XtraBars.LinkPersistInfo(Me.BciScrollingAxisY)})
        Me.BarSubItem2.Name = "BarSubItem2"
        '
        'BciZoomingAxisX
        '
        Me.BciZoomingAxisX.Caption = "Zooming - Axis X"
        Me.BciZoomingAxisX.Id = 5
        Me.BciZoomingAxisX.Name = "BciZoomingAxisX"
        '
        'BciZoomingAxisY
        '
        Me.BciZoomingAxisY.Caption = "Zooming - Axis Y"
        Me.BciZoomingAxisY.Id = 18
        Me.BciZoomingAxisY.Name = "BciZoomingAxisY"
        '
        'beiVerticalZoom
        '
        Me.beiVerticalZoom.Caption = "Vertical Zoom"
        Me.beiVerticalZoom.Edit = Me.riVerticalZoom
        Me.beiVerticalZoom.EditValue = New Decimal(New Integer() {1, 0, 0, 0})
        Me.beiVerticalZoom.Id = 15
        Me.beiVerticalZoom.Name = "beiVerticalZoom"
        Me.beiVerticalZoom.Width = 145
        '
        'riVerticalZoom
        '
        Me.riVerticalZoom.Middle = 5
        Me.riVerticalZoom.Minimum = 5
        Me.riVerticalZoom.Name = "riVerticalZoom"
        Me.riVerticalZoom.ScrollThumbStyle = DevExpress.XtraEditors.Repository.ScrollThumbStyle.ArrowDownRight
        '
        'bbiResetVerticalZoom
        '
        Me.bbiResetVerticalZoom.Caption = "Reset Vertical Zoom"
        Me.bbiResetVerticalZoom.Id = 16
        Me.bbiResetVerticalZoom.Name = "bbiResetVerticalZoom"
        '
        'BciScrollingAxisX
        '
        Me.BciScrollingAxisX.Caption = "Scrolling - Axis X"
        Me.BciScrollingAxisX.Id = 6
        Me.BciScrollingAxisX.Name = "BciScrollingAxisX"
        '
        'BciScrollingAxisY
        '
        Me.BciScrollingAxisY.Caption = "Scrolling - Axis Y"
        Me.BciScrollingAxisY.Id = 19
        Me.BciScrollingAxisY.Name = "BciScrollingAxisY"
        '
        'BciHotTracking
        '
        Me.BciHotTracking.Caption = "Hilight On Hover"
        Me.BciHotTracking.Id = 7
        Me.BciHotTracking.Name = "BciHotTracking"
        '
        'BeiLabelRotation
        '
        Me.BeiLabelRotation.Caption = "Label Rotation"
        Me.BeiLabelRotation.Edit = Me.RiLableRotation
        Me.BeiLabelRotation.EditValue = 0
        Me.BeiLabelRotation.Id = 17
        Me.BeiLabelRotation.Name = "BeiLabelRotation"
        Me.BeiLabelRotation.Width = 125
        '
        'RiLableRotation
        '
        Me.RiLableRotation.Maximum = 90
        Me.RiLableRotation.Middle = 5
        Me.RiLableRotation.Minimum = -90
        Me.RiLableRotation.Name = "RiLableRotation"
        Me.RiLableRotation.ScrollThumbStyle = DevExpress.XtraEditors.Repository.ScrollThumbStyle.ArrowDownRight
        '
        'BbiChartWizard
        '
        Me.BbiChartWizard.Caption = "Run Wizard..."
        Me.BbiChartWizard.Glyph = My.Resources.Resources.wizard_16x16
        Me.BbiChartWizard.Id = 10
        Me.BbiChartWizard.LargeGlyph = My.Resources.Resources.wizard_32x32
        Me.BbiChartWizard.Name = "BbiChartWizard"
        '
        'beiChartType
        '
        Me.beiChartType.Caption = "Chart Type"
        Me.beiChartType.Edit = Me.riCboChartViewType
        Me.beiChartType.Id = 14
        Me.beiChartType.Name = "beiChartType"
        Me.beiChartType.Width = 151
        '
        'riCboChartViewType
        '
        Me.riCboChartViewType.AutoHeight = False
        Me.riCboChartViewType.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.riCboChartViewType.Name = "riCboChartViewType"
        Me.riCboChartViewType.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.DisableTextEditor
        '
        'BarEditItem1
        '
        Me.BarEditItem1.Caption = "Pallette"
        Me.BarEditItem1.Edit = Me.RpcPallet
        Me.BarEditItem1.Id = 8
        Me.BarEditItem1.Name = "BarEditItem1"
        Me.BarEditItem1.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        '
        'RpcPallet
        '
        Me.RpcPallet.AutoHeight = False
        Me.RpcPallet.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.RpcPallet.Name = "RpcPallet"
        Me.RpcPallet.PopupControl = Me.popupAppearance
        '
        'BarEditItem2
        '
        Me.BarEditItem2.Caption = "Style"
        Me.BarEditItem2.Edit = Me.RpcStyle
        Me.BarEditItem2.Id = 9
        Me.BarEditItem2.Name = "BarEditItem2"
        Me.BarEditItem2.Visibility = DevExpress.XtraBars.BarItemVisibility.Never
        '
        'RpcStyle
        '
        Me.RpcStyle.AutoHeight = False
        Me.RpcStyle.Buttons.AddRange(New DevExpress.XtraEditors.Controls.EditorButton() {New DevExpress.XtraEditors.Controls.EditorButton(DevExpress.XtraEditors.Controls.ButtonPredefines.Combo)})
        Me.RpcStyle.Name = "RpcStyle"
        Me.RpcStyle.PopupControl = Me.popupStyle
        '
        'StandaloneBarDockControl1
        '
        Me.StandaloneBarDockControl1.AutoSize = True
        Me.StandaloneBarDockControl1.CausesValidation = False
        Me.StandaloneBarDockControl1.Dock = System.Windows.Forms.DockStyle.Top
        Me.StandaloneBarDockControl1.Location = New System.Drawing.Point(207, 0)
        Me.StandaloneBarDockControl1.Name = "StandaloneBarDockControl1"
        Me.StandaloneBarDockControl1.Size = New System.Drawing.Size(589, 53)
        Me.StandaloneBarDockControl1.Text = "StandaloneBarDockControl1"
        '
        'barDockControlTop
        '
        Me.barDockControlTop.CausesValidation = False
        Me.barDockControlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.barDockControlTop.Location = New System.Drawing.Point(0, 0)
        Me.barDockControlTop.Size = New System.Drawing.Size(796, 0)
        '
        'barDockControlBottom
        '
        Me.barDockControlBottom.CausesValidation = False
        Me.barDockControlBottom.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.barDockControlBottom.Location = New System.Drawing.Point(0, 500)
        Me.barDockControlBottom.Size = New System.Drawing.Size(796, 0)
        '
        'barDockControlLeft
        '
        Me.barDockControlLeft.CausesValidation = False
        Me.barDockControlLeft.Dock = System.Windows.Forms.DockStyle.Left
        Me.barDockControlLeft.Location = New System.Drawing.Point(0, 0)
        Me.barDockControlLeft.Size = New System.Drawing.Size(0, 500)
        '
        'barDockControlRight
        '
        Me.barDockControlRight.CausesValidation = False
        Me.barDockControlRight.Dock = System.Windows.Forms.DockStyle.Right
        Me.barDockControlRight.Location = New System.Drawing.Point(796, 0)
        Me.barDockControlRight.Size = New System.Drawing.Size(0, 500)
        '
        'ChartContainer
        '
        Me.ChartContainer.AppearanceCaption.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChartContainer.AppearanceCaption.Options.UseFont = True
        Me.ChartContainer.AppearanceCaption.Options.UseTextOptions = True
        Me.ChartContainer.AppearanceCaption.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
        Me.ChartContainer.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ChartContainer.Location = New System.Drawing.Point(207, 53)
        Me.ChartContainer.Name = "ChartContainer"
        Me.ChartContainer.Size = New System.Drawing.Size(589, 447)
        Me.ChartContainer.TabIndex = 75
        Me.ChartContainer.Text = "Chart"
        '
        'BaseChartDisplayControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ChartContainer)
        Me.Controls.Add(Me.popupAppearance)
        Me.Controls.Add(Me.popupStyle)
        Me.Controls.Add(Me.StandaloneBarDockControl1)
        Me.Controls.Add(Me.SplitterControl1)
        Me.Controls.Add(Me.NavBarControl1)
        Me.Controls.Add(Me.barDockControlLeft)
        Me.Controls.Add(Me.barDockControlRight)
        Me.Controls.Add(Me.barDockControlBottom)
        Me.Controls.Add(Me.barDockControlTop)
        Me.Name = "BaseChartDisplayControl"
        Me.Size = New System.Drawing.Size(796, 500)
        CType(Me.NavBarControl1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.NavBarControl1.ResumeLayout(False)
        CType(Me.popupAppearance, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.popupStyle, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.BarManager1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.riVerticalZoom, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RiLableRotation, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.riCboChartViewType, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RpcPallet, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.RpcStyle, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ChartContainer, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Protected WithEvents NavBarControl1 As DevExpress.XtraNavBar.NavBarControl
    Protected WithEvents nbgFilters As DevExpress.XtraNavBar.NavBarGroup
    Protected WithEvents SplitterControl1 As DevExpress.XtraEditors.SplitterControl
    Protected WithEvents NavBarGroupControlContainer1 As DevExpress.XtraNavBar.NavBarGroupControlContainer
    Protected WithEvents popupAppearance As DevExpress.XtraEditors.PopupContainerControl
    Protected WithEvents popupStyle As DevExpress.XtraEditors.PopupContainerControl
    Protected Friend WithEvents BarManager1 As DevExpress.XtraBars.BarManager
    Protected Friend WithEvents Bar2 As DevExpress.XtraBars.Bar
    Protected Friend WithEvents BbiPrint As DevExpress.XtraBars.BarButtonItem
    Protected Friend WithEvents BbiPreview As DevExpress.XtraBars.BarButtonItem
    Protected Friend WithEvents BbiExport As DevExpress.XtraBars.BarButtonItem
    Protected Friend WithEvents StandaloneBarDockControl1 As DevExpress.XtraBars.StandaloneBarDockControl
    Protected Friend WithEvents barDockControlTop As DevExpress.XtraBars.BarDockControl
    Protected Friend WithEvents barDockControlBottom As DevExpress.XtraBars.BarDockControl
    Protected Friend WithEvents barDockControlLeft As DevExpress.XtraBars.BarDockControl
    Protected Friend WithEvents barDockControlRight As DevExpress.XtraBars.BarDockControl
    Protected Friend WithEvents BarSubItem1 As DevExpress.XtraBars.BarSubItem
    Protected Friend WithEvents BciShowLabels As DevExpress.XtraBars.BarCheckItem
    Protected Friend WithEvents BciZoomingAxisX As DevExpress.XtraBars.BarCheckItem
    Protected Friend WithEvents BciScrollingAxisX As DevExpress.XtraBars.BarCheckItem
    Protected Friend WithEvents BciHotTracking As DevExpress.XtraBars.BarCheckItem
    Protected Friend WithEvents BarEditItem1 As DevExpress.XtraBars.BarEditItem
    Protected Friend WithEvents RpcPallet As DevExpress.XtraEditors.Repository.RepositoryItemPopupContainerEdit
    Protected Friend WithEvents BarEditItem2 As DevExpress.XtraBars.BarEditItem
    Protected Friend WithEvents RpcStyle As DevExpress.XtraEditors.Repository.RepositoryItemPopupContainerEdit
    Protected Friend WithEvents BbiChartWizard As DevExpress.XtraBars.BarButtonItem
    Protected Friend WithEvents beiChartType As DevExpress.XtraBars.BarEditItem
    Protected Friend WithEvents riCboChartViewType As DevExpress.XtraEditors.Repository.RepositoryItemComboBox
    Protected Friend WithEvents beiVerticalZoom As DevExpress.XtraBars.BarEditItem
    Protected Friend WithEvents riVerticalZoom As DevExpress.XtraEditors.Repository.RepositoryItemZoomTrackBar
    Protected Friend WithEvents bbiResetVerticalZoom As DevExpress.XtraBars.BarButtonItem
    Protected Friend WithEvents ChartContainer As DevExpress.XtraEditors.GroupControl
    Protected Friend WithEvents BeiLabelRotation As DevExpress.XtraBars.BarEditItem
    Protected Friend WithEvents RiLableRotation As DevExpress.XtraEditors.Repository.RepositoryItemZoomTrackBar
    Protected Friend WithEvents BciZoomingAxisY As DevExpress.XtraBars.BarCheckItem
    Protected Friend WithEvents BciScrollingAxisY As DevExpress.XtraBars.BarCheckItem
    Friend WithEvents BarSubItem2 As DevExpress.XtraBars.BarSubItem

End Class
End Namespace
