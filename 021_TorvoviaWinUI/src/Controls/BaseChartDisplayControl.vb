' Hosts a DevExpress chart supplied by an IDisplayChart and links a toolbar of check items, a
' view-type combo and trackbars to that chart's diagram and series template. The constructor hands
' this control to the chart view's Init, then ReadChartState copies the chart's current settings
' into the toolbar, and the toolbar handlers write later edits back to the chart. A nesting
' counter (BeginUIUpdate/EndUIUpdate) lets code set editor values without their change handlers
' applying them again. Layout is saved as ChartLayoutOptions, which hold the chart's serialized
' XML plus view type, label and rotation settings, and it is restored in that same order. Label,
' view-type, rotation, wizard and layout changes raise LayoutChanged so the owner can persist
' them. Close detaches the chart handlers, tears down the bar manager and clears the chart view
' reference, so it must be the last call.
Imports System.Drawing.Printing
Imports DevExpress.Utils
Imports DevExpress.XtraBars
Imports DevExpress.Utils.Frames
Imports DevExpress.Utils.Menu
Imports DevExpress.Utils.OptionsLayout
Imports DevExpress.Utils.Svg
Imports DevExpress.XtraBars.Automation
Imports DevExpress.XtraBars.Docking
Imports DevExpress.XtraBars.Localization
Imports Torvovia.WinUI.Helpers
Imports Torvovia.WinUI.LayoutOptions
Imports DevExpress.XtraCharts
Imports DevExpress.XtraCharts.Wizard
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraPrinting.Drawing
Imports System.IO
Imports DevExpress.XtraPrintingLinks
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors.DXErrorProvider
Imports Torvovia.Core
Imports Torvovia.Interfaces

Namespace Controls
<ComponentModel.ToolboxItem(False)>
Partial Public Class BaseChartDisplayControl
    Inherits DevExpress.XtraEditors.XtraUserControl
    Implements IHostChartViewControls
    ''' <summary>
    ''' Filter strings in the "description|patterns" form that Windows file dialogs expect; a
    ''' semicolon separates several patterns in one entry.
    ''' </summary>
    Const EXPORT_FORMAT_IMAGE As String = "Image|*.bmp;*.gif;*.png;*.jpg;*.jpeg"
    Const EXPORT_FORMAT_PDF As String = "PDF Format (*.pdf)|*.pdf"
    Const EXPORT_FORMAT_EXCEL As String = "Excel (*.xls)|*.xls"
    ''' <summary>
    ''' Raised after changes to labels, view type, label rotation, the wizard or a whole layout
    ''' restore; it is not raised for scrolling, zooming or hot-tracking changes.
    ''' </summary>
    Public Event LayoutChanged(sender As Object, e As LayoutChangedEventArgs)

    ''' <summary>
    ''' Every chart operation goes through this; many members dereference it or its Chart without a
    ''' Nothing check, so they assume the constructor has run and Close has not.
    ''' </summary>
    Private mChartView As IDisplayChart
    Private mShowNavBar As Boolean = False
    Private mShowToolBar As Boolean = True
    Private mSysArgs As Torvovia.Interfaces.ISystemArguments
    ''' <summary>
    ''' Nesting depth of BeginUIUpdate calls; greater than zero means editor change handlers should
    ''' ignore programmatic edits.
    ''' </summary>
    Private mUIUpdateCount As Integer

    Public Sub New(chartView As IDisplayChart)
        InitializeComponent()
        mChartView = chartView
        Me.ChartTitle = chartView.ChartTitle
        ' Views that cannot zoom get no vertical zoom trackbar or reset button, so
        ' riVerticalZoom_EditValueChanging is never reached for them.
        If Me.mChartView.CanCustomZoom = False Then
            beiVerticalZoom.Visibility = BarItemVisibility.Never
            bbiResetVerticalZoom.Visibility = BarItemVisibility.Never
        End If
        ' The view receives this host before ReadChartState reads the chart's diagram and series
        ' template into the toolbar.
        Me.mChartView.Init(Me)
        ReadChartState()
        ' The hot-track and select handlers are attached only when a chart exists, and the label
        ' check item is synced from the series template.
        If Me.mChartView.Chart IsNot Nothing Then
            AddHandler Me.mChartView.Chart.ObjectHotTracked, AddressOf Me.Chart_ObjectHotTracked
            AddHandler Me.mChartView.Chart.ObjectSelected, AddressOf Me.Chart_ObjectSelected
            Me.BciShowLabels.Checked = ShowChartLabels
        End If
        LoadLookups()
    End Sub

    Public Sub Close()
        If Not Me.mChartView Is Nothing Then
            ' Handlers are removed before the bar manager is disposed so the chart no longer calls
            ' back into this control.
            RemoveHandler Me.mChartView.Chart.ObjectHotTracked, AddressOf Me.Chart_ObjectHotTracked
            RemoveHandler Me.mChartView.Chart.ObjectSelected, AddressOf Me.Chart_ObjectSelected
            Me.mChartView.ClosingControl()
            Me.BarManager1.CloseMenus()
            Me.Bar2.ClearLinks()
            Me.BarManager1.Bars.Clear()
            Me.BarManager1.Items.Clear()
            Me.BarManager1.DockControls.Clear()
            Me.BarManager1.RepositoryItems.Clear()
            Me.BarManager1.HideToolBarsPopup()
            Me.BarManager1.HideCustomization()
            Me.BarManager1.Form = Nothing
            BarManager1.Dispose()
            ' Clearing the reference makes a second Close call skip all teardown.
            Me.mChartView = Nothing
        End If
    End Sub
    Private Sub LoadLookups()
        If Not Me.mChartView Is Nothing Then
            Me.riCboChartViewType.BeginUpdate()
            Me.riCboChartViewType.Items.Clear()
            ' Every ViewType whose value does not appear in this array is added to the combo; for
            ' example, if the array holds Pie, every other view type is listed except Pie.
            Dim unsupportedViews As ViewType() = Me.mChartView.SupportedViewTypes
            For Each item As ViewType In [Enum].GetValues(GetType(ViewType))
                If Array.IndexOf(unsupportedViews, item) < 0 Then
                    Me.riCboChartViewType.Items.Add(item)
                End If
            Next item
            Me.riCboChartViewType.EndUpdate()
        End If
    End Sub
    Private Sub pcStyle_QueryDisplayText(sender As Object, e As QueryDisplayTextEventArgs) Handles RpcStyle.QueryDisplayText
        ' The style popup always shows this prompt instead of a text form of its value.
        e.DisplayText = "Click to select"
    End Sub
    Public Property ChartView As IDisplayChart
        Get
            Return mChartView
        End Get
        Set(value As IDisplayChart)
            mChartView = value
        End Set
    End Property
    Public Sub SetTitleText(text As String)
        If mChartView IsNot Nothing Then
            ' Only the first title is changed; a chart with no titles is left untouched.
            If mChartView.Chart.Titles.Count > 0 Then
                mChartView.Chart.Titles(0).Text = text
            End If
        End If
    End Sub
    Public Sub SetAxisYTitle(text As String)
        If mChartView IsNot Nothing Then
            ' Only XY diagrams have an AxisY, so pie, 3D and other diagram types ignore the call.
            Dim diag As DevExpress.XtraCharts.XYDiagram = TryCast(mChartView.Chart.Diagram, DevExpress.XtraCharts.XYDiagram)
            If diag IsNot Nothing Then
                diag.AxisY.Title.Text = text
            End If
        End If
    End Sub
    Public Sub RunChartWizard()
        ' The legacy wizard continues to the state refresh whatever its result. The designer
        ' refreshes only when it closes with OK; any other result exits without reading state or
        ' raising LayoutChanged.
        If PivotReport.UseOldChartWizardDesigner Then
            Dim wizard As New DevExpress.XtraCharts.Wizard.ChartWizard(mChartView.Chart)
            wizard.ShowDialog()
        ElseIf (New DevExpress.XtraCharts.Designer.ChartDesigner(mChartView.Chart)).ShowDialog() = System.Windows.Forms.DialogResult.OK Then
        Else
            Exit Sub
        End If

        ReadChartState()
        RaiseEvent LayoutChanged(Me, New LayoutChangedEventArgs())

    End Sub

    Private Sub ReadChartState()

        ' This dereferences mChartView without a Nothing check, so it must run while a chart view
        ' is attached.
        Dim diag As DevExpress.XtraCharts.XYDiagram = TryCast(mChartView.Chart.Diagram, DevExpress.XtraCharts.XYDiagram)
        If diag IsNot Nothing Then
            With diag
                Me.BciScrollingAxisX.Checked = .EnableAxisXScrolling
                Me.BciScrollingAxisY.Checked = .EnableAxisYScrolling
                Me.BciZoomingAxisX.Checked = .EnableAxisXZooming
                Me.BciZoomingAxisY.Checked = .EnableAxisYZooming
            End With
            ' The hot-tracking check item counts as on for any selection mode other than None,
            ' matching the Extended/None pair that BciHotTracking_CheckedChanged writes.
            Me.BciHotTracking.Checked = (mChartView.Chart.SelectionMode <> ElementSelectionMode.None)
            Me.BciShowLabels.Checked = (mChartView.Chart.SeriesTemplate.LabelsVisibility = DevExpress.Utils.DefaultBoolean.[True])
        End If

        ' Suspension keeps beiChartType_EditValueChanged from calling SetChartViewType again with
        ' the view that was just read.
        BeginUIUpdate()
        Me.beiChartType.EditValue = GetChartViewType()
        EndUIUpdate()

        ' The label check item is set here even for non-XY diagrams, taking its value from the
        ' series template.
        Me.BciShowLabels.Checked = ShowChartLabels

    End Sub
    Public Sub PrintChart(showPreview As Boolean)
        If mChartView.Chart IsNot Nothing Then
            Try
                ' Stretch mode scales the chart to fill the printable page area.
                mChartView.Chart.OptionsPrint.SizeMode = DevExpress.XtraCharts.Printing.PrintSizeMode.Stretch
                Dim pcl As PrintableComponentLink = New PrintableComponentLink(New PrintingSystem())
                pcl.Component = mChartView.Chart
                ' The bracketed tokens are filled in by the printing system when the document is
                ' built; the header uses a bold copy of the control's font.
                Dim PageHeader As PageHeaderArea = New PageHeaderArea({"Printed On [Date Printed][Time Printed]", Me.ChartTitle, "Page [Page # of Pages #]"}, New System.Drawing.Font(Me.Font, System.Drawing.FontStyle.Bold), BrickAlignment.Center)
                Dim PageFooter As PageFooterArea = New PageFooterArea({"", "Page [Page # of Pages #]", "Printed By [User Name]"}, Me.Font, BrickAlignment.Center)
                Dim PageHeaderFooter As New PageHeaderFooter(PageHeader, PageFooter)
                pcl.PageHeaderFooter = PageHeaderFooter
                With pcl.Margins
                    .Top = 50
                    .Bottom = 50
                    .Left = 30
                    .Right = 30
                End With
                ' The document is created first, and orientation and paper size are set on the
                ' link afterward.
                pcl.CreateDocument()
                pcl.PrintingSystem.PageSettings.Landscape = True
                pcl.PaperKind = System.Drawing.Printing.PaperKind.A4
                ' A4 is the default and is replaced with Letter only when the application registry
                ' entry for these system arguments says Letter.
                If CoreRegistry.AppReg(mSysArgs).DefaultPaperKind = System.Drawing.Printing.PaperKind.Letter Then
                    pcl.PaperKind = System.Drawing.Printing.PaperKind.Letter
                End If
                If showPreview Then
                    ' Preview opens a non-modal form that shares this link's printing system,
                    ' while the other branch shows the print dialog directly.
                    Dim frm As New ReportPreviewForm(mSysArgs, PivotReport.FormIcon)
                    frm.ReportName = Me.ChartTitle
                    frm.PrintingSystem = pcl.PrintingSystem
                    frm.Show()
                Else
                    pcl.PrintDlg()
                End If
            Catch ex As Exception
                ' Any failure while building or printing is reported in an error dialog rather
                ' than propagated to the toolbar click.
                ErrorHandlerForm.ShowErrorDialog("Error Printing Chart", ex.Message)
            End Try
        End If
    End Sub

    Private Sub Chart_ObjectHotTracked(sender As Object, e As HotTrackEventArgs)
        ' Hot-tracking is cancelled for anything that is not a series or series label, so axes,
        ' legend and background never highlight.
        If Not (e.HitInfo.InSeries OrElse e.HitInfo.InSeriesLabel) Then e.Cancel = True
    End Sub

    Private Sub Chart_ObjectSelected(sender As Object, e As HotTrackEventArgs)
        ' Selection follows the same rule as hot-tracking: only series and their labels can be
        ' selected.
        If Not (e.HitInfo.InSeries OrElse e.HitInfo.InSeriesLabel) Then e.Cancel = True
    End Sub

    Public Property ShowNavBar As Boolean Implements IHostChartViewControls.ShowNavBar
        Get
            Return mShowNavBar
        End Get
        Set(value As Boolean)
            mShowNavBar = value
            ' The splitter shows and hides with the nav bar so no empty splitter remains when the
            ' filter panel is hidden.
            Me.NavBarControl1.Visible = value
            Me.SplitterControl1.Visible = value
        End Set
    End Property

    Public Property ShowToolBar As Boolean Implements IHostChartViewControls.ShowToolBar
        Get
            Return Me.mShowToolBar
        End Get
        Set(value As Boolean)
            Me.mShowToolBar = value
            Me.Bar2.Visible = value
        End Set
    End Property

    Public Property ShowChartLabels As Boolean Implements IHostChartViewControls.ShowChartLabels

        Get
            ' Labels count as shown only when visibility is explicitly True; Default reads as
            ' False.
            Return (Me.mChartView.Chart.SeriesTemplate.LabelsVisibility = DevExpress.Utils.DefaultBoolean.[True])
        End Get
        Set(value As Boolean)
            If value Then
                Me.mChartView.Chart.SeriesTemplate.LabelsVisibility = DefaultBoolean.True
            Else
                Me.mChartView.Chart.SeriesTemplate.LabelsVisibility = DefaultBoolean.False
            End If
            ' Setting the check item can trigger BciShowLabels_CheckedChanged, which writes the
            ' same value back; the setter is idempotent, so this does not loop.
            BciShowLabels.Checked = value
            RaiseEvent LayoutChanged(Me, New LayoutChangedEventArgs())
        End Set

    End Property

    Public Property ShowChartCaption As Boolean
        Get
            Return Me.ChartContainer.ShowCaption
        End Get
        Set(value As Boolean)
            Me.ChartContainer.ShowCaption = value
        End Set
    End Property

    Public Property SysArgs As Torvovia.Interfaces.ISystemArguments
        Get
            Return Me.mSysArgs
        End Get
        Set(value As Torvovia.Interfaces.ISystemArguments)
            Me.mSysArgs = value
        End Set
    End Property

    Private Sub BciShowLabels_CheckedChanged(sender As Object, e As ItemClickEventArgs) Handles BciShowLabels.CheckedChanged
        ' Exceptions from applying the label setting are discarded so the toolbar click does not
        ' surface an error.
        Try
            Me.ShowChartLabels = Me.BciShowLabels.Checked
        Catch ex As Exception
        End Try
    End Sub

    Private Sub BbiPrint_ItemClick(sender As Object, e As ItemClickEventArgs) Handles BbiPrint.ItemClick
        PrintChart(False)
    End Sub

    Private Sub BbiPreview_ItemClick(sender As Object, e As ItemClickEventArgs) Handles BbiPreview.ItemClick
        PrintChart(True)
    End Sub

    Private Sub BciZooming_CheckedChanged(sender As Object, e As ItemClickEventArgs) Handles BciZoomingAxisX.CheckedChanged, BciZoomingAxisY.CheckedChanged
        ' Both axis check items are applied together, so toggling either one rewrites X and Y
        ' zooming from the current check states.
        Dim diag As DevExpress.XtraCharts.XYDiagram = TryCast(Me.mChartView.Chart.Diagram, DevExpress.XtraCharts.XYDiagram)
        If diag IsNot Nothing Then
            With diag
                .EnableAxisXZooming = Me.BciZoomingAxisX.Checked
                .EnableAxisYZooming = Me.BciZoomingAxisY.Checked
            End With
        End If
    End Sub

    Private Sub BciScrolling_CheckedChanged(sender As Object, e As ItemClickEventArgs) Handles BciScrollingAxisX.CheckedChanged, BciScrollingAxisY.CheckedChanged
        Dim diag As DevExpress.XtraCharts.XYDiagram = TryCast(Me.mChartView.Chart.Diagram, DevExpress.XtraCharts.XYDiagram)
        If diag IsNot Nothing Then
            With diag
                .EnableAxisXScrolling = Me.BciScrollingAxisX.Checked
                .EnableAxisYScrolling = Me.BciScrollingAxisY.Checked
            End With
        End If
    End Sub

    Private Sub BciHotTracking_CheckedChanged(sender As Object, e As ItemClickEventArgs) Handles BciHotTracking.CheckedChanged
        If Me.BciHotTracking.Checked Then
            ' Extended selection is used for "on", and None is the only value treated as "off" by
            ' ReadChartState.
            Me.mChartView.Chart.SelectionMode = DevExpress.XtraCharts.ElementSelectionMode.Extended
        Else
            Me.mChartView.Chart.SelectionMode = DevExpress.XtraCharts.ElementSelectionMode.None
        End If
    End Sub

    Private Sub BbiChartWizard_ItemClick(sender As Object, e As ItemClickEventArgs) Handles BbiChartWizard.ItemClick
        RunChartWizard()
    End Sub
    Public Sub ExportChart()
        Try
            ' The export format and destination are decided by the chart view; failures are shown
            ' in an error message box.
            mChartView.ExportToFile()
        Catch ex As Exception
            MessageBoxHelper.MessageBoxShowErr(ex, Me)
        End Try
    End Sub
    Public Sub BeginUIUpdate()
        mUIUpdateCount += 1
    End Sub
    Public Sub EndUIUpdate()
        ' The counter is clamped at zero, so an extra EndUIUpdate cannot leave later Begin/End
        ' pairs unbalanced.
        mUIUpdateCount -= 1
        If mUIUpdateCount < 0 Then
            mUIUpdateCount = 0
        End If
    End Sub
    Public ReadOnly Property IsUIUpdateSuspended As Boolean
        Get
            Return (mUIUpdateCount > 0)
        End Get
    End Property

    Private Sub beiChartType_EditValueChanged(sender As Object, e As EventArgs) Handles beiChartType.EditValueChanged
        If Not IsUIUpdateSuspended Then
            ' The edit value is cast directly to ViewType and assumes the combo holds only the
            ' enum values added by LoadLookups.
            Me.SetChartViewType(CType(Me.beiChartType.EditValue, DevExpress.XtraCharts.ViewType))
        End If
    End Sub

    Public Function GetChartViewType() As ViewType
        If mChartView Is Nothing Then
            ' With no chart view attached, Bar is reported as the view type.
            Return ViewType.Bar
        Else
            Return DevExpress.XtraCharts.Native.SeriesViewFactory.GetViewType(mChartView.Chart.SeriesTemplate.View)
        End If
    End Function
    Public Sub SetChartViewType(ByVal view As ViewType) Implements IHostChartViewControls.SetChartViewType
        ' Suspended so that setting beiChartType.EditValue below does not re-enter this method
        ' through its change handler.
        BeginUIUpdate()
        Try
            mChartView.Chart.SeriesTemplate.ChangeView(view)
            ' After a switch to a 3D view, the diagram gets mouse rotation, zooming and scrolling
            ' turned on.
            If TypeOf (mChartView.Chart.Diagram) Is Diagram3D Then
                Dim d As Diagram3D = mChartView.Chart.Diagram
                d.RuntimeRotation = True
                d.RuntimeZooming = True
                d.RuntimeScrolling = True
            End If
            Me.beiChartType.EditValue = view
            RaiseEvent LayoutChanged(Me, New LayoutChangedEventArgs())
        Catch ex As Exception
            ErrorHandlerForm.ShowErrorDialog("Error displaying this type of chart, it may not be supported with this data", ex.Message)
        Finally
            ' Finally keeps the suspension counter balanced even when ChangeView fails and the
            ' error dialog is shown.
            EndUIUpdate()
        End Try
    End Sub
    Private Sub RiLableRotation_EditValueChanging(sender As Object, e As ChangingEventArgs) Handles RiLableRotation.EditValueChanging
        If Not IsUIUpdateSuspended Then
            ' Only user edits are applied; programmatic updates from the LabelRotation setter run
            ' while suspended and are skipped here.
            Me.LabelRotation = e.NewValue
        End If
    End Sub

    <ComponentModel.Browsable(False), ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Property LabelRotation As Integer Implements IHostChartViewControls.LabelRotation
        Get
            If mChartView Is Nothing Then
                Return 0
            End If
            Dim diag As DevExpress.XtraCharts.XYDiagram = TryCast(Me.mChartView.Chart.Diagram, DevExpress.XtraCharts.XYDiagram)
            If diag IsNot Nothing Then
                ' The X-axis label angle is the rotation; non-XY diagrams report 0.
                Return diag.AxisX.Label.Angle
            End If
            Return 0
        End Get
        Set(value As Integer)
            If mChartView IsNot Nothing Then
                Dim diag As DevExpress.XtraCharts.XYDiagram = TryCast(Me.mChartView.Chart.Diagram, DevExpress.XtraCharts.XYDiagram)
                If diag IsNot Nothing Then
                    diag.AxisX.Label.Angle = value
                    RaiseEvent LayoutChanged(Me, New LayoutChangedEventArgs())
                    ' The trackbar is updated under suspension so
                    ' RiLableRotation_EditValueChanging does not set the angle a second time.
                    BeginUIUpdate()
                    BeiLabelRotation.EditValue = value
                    EndUIUpdate()
                End If
            End If
        End Set
    End Property
    Private Sub riVerticalZoom_EditValueChanging(sender As Object, e As ChangingEventArgs) Handles riVerticalZoom.EditValueChanging

        ' The trackbar value becomes the upper bound of the X axis visual range, so a value of 12
        ' shows the range 0 to 12.
        Dim v As Double = e.NewValue
        Dim diag As DevExpress.XtraCharts.XYDiagram = TryCast(Me.mChartView.Chart.Diagram, DevExpress.XtraCharts.XYDiagram)
        If diag IsNot Nothing Then

            ' The range must leave automatic mode before a manual minimum and maximum can be kept.
            If diag.AxisX.VisualRange.Auto Then
                diag.AxisX.VisualRange.Auto = False
            End If

            ' A value below the current internal minimum is ignored, so the range is never set
            ' with its maximum under its minimum.
            If diag.AxisX.VisualRange.MinValueInternal > v Then Return

            Try
                ' Exceptions from setting the range are discarded, leaving the previous range in
                ' place.
                diag.AxisX.VisualRange.AutoSideMargins = True
                diag.AxisX.VisualRange.SetMinMaxValues(0, v)
            Catch ex As Exception

            End Try

        End If

    End Sub

    Private Sub bbiResetVerticalZoom_ItemClick(sender As Object, e As ItemClickEventArgs) Handles bbiResetVerticalZoom.ItemClick
        Dim diag As DevExpress.XtraCharts.XYDiagram = TryCast(Me.mChartView.Chart.Diagram, DevExpress.XtraCharts.XYDiagram)
        If diag IsNot Nothing Then
            ' Returning the X axis to automatic range undoes any trackbar zoom.
            diag.AxisX.VisualRange.Auto = True
        End If
    End Sub

    Public ReadOnly Property BarManager As BarManager Implements IHostChartViewControls.BarManager
        Get
            Return Me.BarManager1
        End Get
    End Property

    Public ReadOnly Property ChartContainerControl As Control Implements IHostChartViewControls.ChartContainerControl
        Get
            Return Me.ChartContainer
        End Get
    End Property

    Public ReadOnly Property FilterContainerControl As Control Implements IHostChartViewControls.FilterContainerControl
        Get
            Return Me.NavBarGroupControlContainer1
        End Get
    End Property

    Public ReadOnly Property ChartZoomBarEditItem As BarEditItem Implements IHostChartViewControls.ChartZoomBarEditItem
        Get
            Return Me.beiVerticalZoom
        End Get
    End Property
    Public ReadOnly Property ChartZoomBarRepositoryItem As DevExpress.XtraEditors.Repository.RepositoryItemZoomTrackBar Implements IHostChartViewControls.ChartZoomBarRepositoryItem
        Get
            Return Me.riVerticalZoom
        End Get
    End Property

    Public Property ChartTitle() As String Implements IHostChartViewControls.ChartTitle
        Get
            Return ChartContainer.Text
        End Get
        Set(value As String)
            ChartContainer.Text = value
        End Set
    End Property

    Public Function GetChartLayoutOptions() As ChartLayoutOptions Implements IHostChartViewControls.GetChartLayoutOptions
        Dim layout As New ChartLayoutOptions()
        ' The view type is taken from the combo's current edit value rather than read from the
        ' chart.
        layout.ViewType = CType(Me.beiChartType.EditValue, DevExpress.XtraCharts.ViewType)
        layout.ShowChartLabels = ShowChartLabels
        layout.LabelRotation = LabelRotation
        layout.ChartLayoutXml = GetChartLayoutXml()
        ' Always True, so SetChartLayoutOptions will restore the label text pattern saved on the
        ' next line.
        layout.UsePointOptions = True
        layout.LabelTextPattern = mChartView.Chart.SeriesTemplate.Label.TextPattern
        Return layout

    End Function

    Public Sub SetChartLayoutOptions(options As ChartLayoutOptions) Implements IHostChartViewControls.SetChartLayoutOptions
        If options Is Nothing Then Return
        With options
            ' The full XML layout is loaded first, and then view type, labels and rotation are
            ' applied on top of it, so the explicit option values win over what the XML holds.
            RestoreChartLayoutXml(.ChartLayoutXml)
            SetChartViewType(.ViewType)
            ShowChartLabels = .ShowChartLabels
            LabelRotation = .LabelRotation
        End With
        If options.UsePointOptions Then
            ' The saved text pattern replaces the one loaded from the layout XML only when the
            ' options say to use it.
            mChartView.Chart.SeriesTemplate.Label.TextPattern = options.LabelTextPattern
        End If
        RaiseEvent LayoutChanged(Me, New LayoutChangedEventArgs())
    End Sub

    Private Function GetChartLayoutXml() As String
        If mChartView Is Nothing Then Return Nothing
        If mChartView.Chart Is Nothing Then Return Nothing
        ' The chart's whole layout is serialized to memory and returned as a string; it is Nothing
        ' when no chart view or chart exists.
        Using strm As New System.IO.MemoryStream
            mChartView.Chart.SaveToStream(strm)
            Return Torvovia.Core.Util.StreamToString(strm)
        End Using

    End Function

    Private Sub RestoreChartLayoutXml(layoutXml As String)
        ' Annotations are cleared first so they do not carry over into the loaded layout.
        mChartView.Chart.Annotations.Clear()
        ' The data source is kept aside and reassigned after LoadFromStream so the chart stays
        ' bound to the same data under the new layout.
        Dim dataSrc As Object = mChartView.Chart.DataSource
        If String.IsNullOrEmpty(layoutXml) Then
            ' An empty or Nothing layout is replaced by the serialized layout of a new default
            ' ChartControl, which resets the chart to defaults.
            Dim emptyChart As New DevExpress.XtraCharts.ChartControl
            Using strm As New MemoryStream()
                emptyChart.SaveToStream(strm)
                ' The stream is rewound after writing, otherwise LoadFromStream would start
                ' reading at its end.
                strm.Seek(0, SeekOrigin.Begin)
                mChartView.Chart.LoadFromStream(strm)
            End Using
            mChartView.Chart.DataSource = dataSrc
            dataSrc = Nothing
            emptyChart.Dispose()
            emptyChart = Nothing
        Else
            Using strm As IO.Stream = Torvovia.Core.Util.StringToStream(layoutXml)
                mChartView.Chart.LoadFromStream(strm)
            End Using
            mChartView.Chart.DataSource = dataSrc
            dataSrc = Nothing
            ' Only a non-empty layout re-reads the toolbar state here; SetChartLayoutOptions then
            ' calls SetChartViewType, which updates the view combo for both branches.
            ReadChartState()
        End If
    End Sub
    Private Sub BbiExport_ItemClick(sender As Object, e As ItemClickEventArgs) Handles BbiExport.ItemClick
        ExportChart()
    End Sub
End Class
End Namespace
