' Hosts either a pivot-with-chart control or a plain grid control in one window and lets the user
' load, save and manage named layouts kept in a layout registry under a branch and key. OpenForm
' validates the branch and key, shows the form, builds both controls and loads the saved-layout
' list. It then binds the data, caches the starting layout as the default, applies the form
' options and clears the dirty state. Layout changes from either control set a dirty flag, shown
' as a leading asterisk in the title, which closing checks before asking to save. Printing and
' export go through whichever control the display type made active, and registry change events
' reload the layout list.
Imports Torvovia.WinUI.Controls
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports DevExpress.Utils
Imports DevExpress.XtraPivotGrid
Imports DevExpress.XtraBars
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraBars.Docking
Imports Torvovia.WinUI.Pivot
Imports Torvovia.Interfaces.Constants
Imports Torvovia.WinUI.Helpers
Imports DevExpress.Data.Linq
Imports DevExpress.XtraGrid.Views.Base

''' <summary>
''' Init passes this form to both controls through Init(Me), and the interface members below supply
''' the bar manager, the grid container panel and the title.
''' </summary>
Public Class PivotGridWithLayoutForm
    Inherits Torvovia.WinUI.BaseForms.BaseForm
    Implements IHostGridViewControls

    Private Const EXPORT_FORMAT_IMAGE As String = "Image|*.bmp;*.gif;*.png;*.jpg;*.jpeg"
    Private Const EXPORT_FORMAT_PDF As String = "PDF Format (*.pdf)|*.pdf"
    Private Const EXPORT_FORMAT_EXCEL As String = "Excel (*.xls)|*.xls"

    ''' <summary>
    ''' Holds the options from the last OpenForm call. SetDataSource and RefreshPivotDataSource read
    ''' UsesLinq and the LINQ arguments from it, so it must be set before the first bind.
    ''' </summary>
    Private PivotOptions As PivotFormOptions
    Private mInitializing As Boolean

    Public Sub New()
        MyBase.New()
        'This call is required by the designer.
        InitializeComponent()
        'Add any initialization after the InitializeComponent() call.
    End Sub

    ''' <summary>
    ''' The parameterless constructor leaves mSysArgs unset, while the OpenForm overloads, Init and
    ''' every layout and error call read it.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyBase.New()
        Me.mSysArgs = sysArgs
        'This call is required by the designer.
        InitializeComponent()
        'Add any initialization after the InitializeComponent() call.
    End Sub

    ''' <summary>
    ''' After closing, the layout object, object events and system arguments are released. A flyout
    ''' hide that fires late then finds mSysArgs Nothing and does nothing.
    ''' </summary>
    Private Sub PivotGridWithLayoutForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Me.LayoutBusinessObject = Nothing
        objObjectEvents = Nothing
        mSysArgs = Nothing
    End Sub

    ''' <summary>
    ''' Builds fresh options from mSysArgs that carry only the given data source and display type.
    ''' </summary>
    Public Sub OpenForm(ByVal layoutBranch As String, ByVal layoutKey As String, _
                        ByVal title As String, _
                        ByVal dataSource As Object, _
                        ByVal displayType As PivotReportingTemplate.DisplayTypeIndex)
        Dim options As PivotFormOptions = New PivotFormOptions(mSysArgs)
        options.DataSource = dataSource
        options.DisplayType = displayType
        OpenForm(layoutBranch, layoutKey, title, options)
    End Sub

    ''' <summary>
    ''' Writes the data source and display type onto the caller's own options object before using
    ''' it, so that instance is changed for the caller too.
    ''' </summary>
    Public Sub OpenForm(ByVal layoutBranch As String, ByVal layoutKey As String, _
                         ByVal title As String, _
                         ByVal dataSource As Object, _
                         ByVal displayType As PivotReportingTemplate.DisplayTypeIndex, _
                         ByVal options As PivotFormOptions)
        options.DataSource = dataSource
        options.DisplayType = displayType
        OpenForm(layoutBranch, layoutKey, title, options)
    End Sub

    ''' <summary>
    ''' Builds options from a reporting template id. Any data source and display type come from what
    ''' PivotFormOptions derives from that id.
    ''' </summary>
    Public Sub OpenForm(ByVal layoutBranch As String, ByVal layoutKey As String, ByVal title As String, ByVal pivotReportingTemplateId As Integer)
        Dim options As PivotFormOptions = New PivotFormOptions(mSysArgs, pivotReportingTemplateId)
        OpenForm(layoutBranch, layoutKey, title, options)
    End Sub

    ''' <summary>
    ''' Show the form, 
    ''' Initialise the controls using the application registry
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub OpenForm(ByVal layoutBranch As String, ByVal layoutKey As String, ByVal title As String, ByVal options As PivotFormOptions)
        ' The order matters. PivotOptions is set before SetDataSource reads UsesLinq.
        ' SetDisplayType picks the control before SetDataSource binds to it. The default layout is
        ' cached after binding and titling, and ApplyFormOptions runs after that so an
        ' options-supplied default can replace the cached one. DirtyReset comes last to clear any
        ' asterisk that layout events raised during setup.
        OpenFormCommon(layoutBranch, layoutKey)
        PivotOptions = options
        Init()
        SetDisplayType(options.DisplayType)
        ReportFiltersDescription = ReportFiltersDescription
        ' In LINQ mode the passed source is ignored. SetDataSource builds its own server-mode
        ' source when UsesLinq is true, so Nothing is enough here.
        If options.UsesLinq Then
            BsiLinkText.Visibility = BarItemVisibility.Always
            SetDataSource(Nothing)
        Else
            SetDataSource(options.DataSource)
        End If
        Me.GridTitleName = title
        CacheDefaultLayout()
        ApplyFormOptions(options)
        DirtyReset()
    End Sub

    ''' <summary>
    ''' A null or empty branch or key throws ArgumentNullException, named after the public OpenForm
    ''' parameter. Show runs before the controls are created, so the window is visible while Init
    ''' works. The icon is replaced only when PivotReport supplies one.
    ''' </summary>
    Private Sub OpenFormCommon(ByVal branchName As String, ByVal keyName As String)
        If String.IsNullOrEmpty(branchName) Then
            Throw New ArgumentNullException("layoutBranch")
        End If
        If String.IsNullOrEmpty(keyName) Then
            Throw New ArgumentNullException("layoutKey")
        End If
        LayoutBranch = branchName
        LayoutKey = keyName
        Show()
        If PivotReport.FormIcon IsNot Nothing Then
            Icon = PivotReport.FormIcon
        End If
    End Sub

    Private Sub CreatePivotViewForLinq()
    End Sub

    ''' <summary>
    ''' Reads the layout of the control the display type chose. RestoreDefaultLayout later writes
    ''' this value back. Errors are shown rather than thrown, so OpenForm carries on.
    ''' </summary>
    Public Sub CacheDefaultLayout()
        Try
            DefaultLayoutXML = CurrentLayoutXML
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Holds the last non-null options passed in. The parameterless ApplyFormOptions reapplies
    ''' them.
    ''' </summary>
    Private _Options As PivotFormOptions = Nothing

    Public Overridable Sub ApplyFormOptions()
        ApplyFormOptions(_Options)
    End Sub

    ''' <summary>
    ''' Passing Nothing clears the stored options and does nothing else. The options reach only the
    ''' control that matches the display type: the pivot control for Both and ChartOnly, the grid
    ''' for GridOnly. With SelectDefaultLayoutOnOpen set, the layout is chosen by name and falls
    ''' back to the first listed one. Otherwise a non-empty DefaultLayoutXML replaces the cached
    ''' default and is restored at once.
    ''' </summary>
    Public Overridable Sub ApplyFormOptions(ByVal options As PivotFormOptions)
        If options Is Nothing Then
            _Options = Nothing
            Exit Sub
        Else
            _Options = options
        End If
        AskToOverwriteExistingLayouts = options.AskToOverwriteExistingLayouts
        Select Case DisplayType
            Case PivotReportingTemplate.DisplayTypeIndex.Both, PivotReportingTemplate.DisplayTypeIndex.ChartOnly
                mPivotChartControl.ApplyFormOptions(options)
            Case PivotReportingTemplate.DisplayTypeIndex.GridOnly
                mGridControl.ApplyFormOptions(options)
        End Select
        If Not String.IsNullOrEmpty(options.DefaultLayoutXML) Then
            DefaultLayoutXML = options.DefaultLayoutXML
        End If
        If options.SelectDefaultLayoutOnOpen Then
            SelectDefaultLayout(options.DefaultLayoutName, True)
        ElseIf Not String.IsNullOrEmpty(options.DefaultLayoutXML) Then
            RestoreDefaultLayout()
        End If
    End Sub

    ''' <summary>
    ''' Defaults to True. ApplyFormOptions overwrites it from the options, and SaveLayout reads it
    ''' before overwriting a saved record.
    ''' </summary>
    Public Property AskToOverwriteExistingLayouts As Boolean = True

    Protected Overrides Sub AfterWalkObjects(ByVal sender As Object)
        MyBase.AfterWalkObjects(sender)
    End Sub

    ''' <summary>
    ''' Both controls are created anew by each Init and set to Nothing by FormClosing once closing
    ''' goes ahead.
    ''' </summary>
    Private WithEvents mPivotChartControl As CustomPivotWithChartControl
    Private WithEvents mGridControl As CustomGridControl
    Public Property LayoutBranch As String
    Public Property LayoutKey As String
    ''' <summary>
    ''' Printed as a bold "Filtered By" band only on pivot-grid printouts. An empty value prints no
    ''' band.
    ''' </summary>
    Public Property ReportFiltersDescription As String
    ''' <summary>
    ''' Copied to the grid control in InitCustomControls, so a later change does not reach a grid
    ''' that is already set up. LoadLayout reads it to reapply suffixed summary formats after a
    ''' restore.
    ''' </summary>
    <System.ComponentModel.DefaultValue(GridSummaryDisplayFormatIndex.WithoutSuffixes)>
    Public Overridable Property GridSummaryDisplayFormat As GridSummaryDisplayFormatIndex = GridSummaryDisplayFormatIndex.WithoutSuffixes

    Private Sub BbiPrint_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles BbiPrint.ItemClick
        PrintGrid(False)
    End Sub

    Private Sub BbiPreview_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles BbiPreview.ItemClick
        PrintGrid(True)
    End Sub

    ''' <summary>
    ''' Dispatches on the concrete type of the active control's grid. Both known kinds go to the
    ''' IPrintable overload. With no active control nothing happens, and any other kind gets a
    ''' message instead.
    ''' </summary>
    Public Sub PrintGrid(ByVal showPreview As Boolean)
        Dim gridContainer As Control
        If mActiveControl Is Nothing Then Exit Sub
        gridContainer = mActiveControl.GridControl
        If TypeOf gridContainer Is DevExpress.XtraPivotGrid.PivotGridControl Then
            PrintGrid(TryCast(gridContainer, DevExpress.XtraPivotGrid.PivotGridControl), showPreview)
        ElseIf TypeOf gridContainer Is DevExpress.XtraGrid.GridControl Then
            PrintGrid(TryCast(gridContainer, DevExpress.XtraGrid.GridControl), showPreview)
        Else
            MessageBoxShow("Sorry, don't know what sort of grid this is", "Unable to print Unknown Grid", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub
    ''' <summary>
    ''' Draws nothing when no control is active or the description is empty. Otherwise it centres
    ''' the bold text in a band 40 units tall that spans the full printable width.
    ''' </summary>
    Private Sub pcl_CreateReportHeaderArea(ByVal sender As Object, ByVal e As CreateAreaEventArgs)
        If mActiveControl Is Nothing Then Exit Sub
        Dim desc As String = ReportFiltersDescription
        If String.IsNullOrEmpty(desc) Then Exit Sub
        e.Graph.StringFormat = New BrickStringFormat(StringAlignment.Center, StringAlignment.Center)
        e.Graph.Font = New Font(Font, FontStyle.Bold)
        Dim r As New RectangleF(0, 0, e.Graph.ClientPageSize.Width, 40)
        e.Graph.DrawString("Filtered By : " & desc, Color.Black, r, BorderSide.None)
    End Sub

    ''' <summary>
    ''' Builds a link on a new PrintingSystem, landscape on A4, switched to Letter when the
    ''' application registry's default paper is Letter. The page settings are applied again after
    ''' CreateDocument and on the preview form's own link. The "Filtered By" header handler is
    ''' attached only for pivot grids and removed in Finally. Any error is shown in a dialog rather
    ''' than thrown.
    ''' </summary>
    Private Sub PrintGrid(ByVal gridToPrint As IPrintable, ByVal showPreview As Boolean)
        Dim pcl As PrintableComponentLink = Nothing
        Try
            If TypeOf gridToPrint Is DevExpress.XtraPivotGrid.PivotGridControl Then
                CType(gridToPrint, DevExpress.XtraPivotGrid.PivotGridControl).OptionsPrint.PrintHeadersOnEveryPage = True
            End If
            pcl = New PrintableComponentLink(New PrintingSystem())
            pcl.Component = gridToPrint

            pcl.Landscape = True
            pcl.PaperKind = System.Drawing.Printing.PaperKind.A4

            If (CoreRegistry.AppReg(mSysArgs).DefaultPaperKind = System.Drawing.Printing.PaperKind.Letter) Then
                pcl.PaperKind = System.Drawing.Printing.PaperKind.Letter
            End If

            If TypeOf gridToPrint Is DevExpress.XtraPivotGrid.PivotGridControl Then
                AddHandler pcl.CreateReportHeaderArea, AddressOf pcl_CreateReportHeaderArea
            End If
            ' The three-column header leaves the left and right cells empty, so the title sits in
            ' the centre. The footer placeholders are filled by the printing system.
            Dim heading As New PageHeaderArea(New String() {"", GridTitleName, ""}, New Font(Font, FontStyle.Bold), BrickAlignment.Center)
            Dim footer As New PageFooterArea(New String() {"Printed On [Date Printed][Time Printed]", "Page [Page # of Pages #]", "Printed By [User Name]"}, Font, BrickAlignment.Center)
            Dim header As New PageHeaderFooter(heading, footer)
            pcl.PageHeaderFooter = header
            With pcl.Margins
                .Top = 50
                .Bottom = 50
                .Left = 30
                .Right = 30
            End With
            pcl.CreateDocument()
            pcl.PrintingSystem.PageSettings.Landscape = True
            pcl.PaperKind = System.Drawing.Printing.PaperKind.A4
            If (CoreRegistry.AppReg(mSysArgs).DefaultPaperKind = System.Drawing.Printing.PaperKind.Letter) Then
                pcl.PaperKind = System.Drawing.Printing.PaperKind.Letter
            End If
            ' Preview hands the printing system to the preview form, so Finally disposes the link
            ' and printing system only on the print-dialog path.
            If showPreview Then
                Dim reportPreview As New ReportPreviewForm(mSysArgs, PivotReport.FormIcon) _
                    With {.ReportName = Me.GridTitleName, _
                          .PrintingSystem = pcl.PrintingSystem}
                With reportPreview.PrintableComponentLink1
                    .PrintingSystem.PageSettings.Landscape = True
                    .PaperKind = System.Drawing.Printing.PaperKind.A4
                    If (CoreRegistry.AppReg(mSysArgs).DefaultPaperKind = System.Drawing.Printing.PaperKind.Letter) Then
                        .PaperKind = System.Drawing.Printing.PaperKind.Letter
                    End If
                End With
                reportPreview.Show()
            Else
                pcl.PrintDlg()
            End If

        Catch ex As Exception
            ErrorHandlerForm.ShowErrorDialog("Error Printing Chart", ex.Message)
        Finally
            ' Removing a handler that was never attached, as for plain grids, does nothing in VB.
            If (pcl IsNot Nothing) Then
                RemoveHandler pcl.CreateReportHeaderArea, AddressOf pcl_CreateReportHeaderArea
                If Not showPreview Then
                    Dim ps As PrintingSystem = pcl.PrintingSystem
                    pcl.Dispose()
                    If ps IsNot Nothing Then ps.Dispose()
                End If
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Export errors are shown to the user rather than thrown.
    ''' </summary>
    Private Sub bbiExport_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles BbiExport.ItemClick
        Try
            ExportGrid()
        Catch ex As Exception
            mSysArgs.ShowErr(sender, ex)
        End Try
    End Sub


    ''' <summary>
    ''' Needs an active control, which SetDisplayType assigns. The grid control's ExportStarted and
    ''' ExportEnded events disable the export button while its export runs.
    ''' </summary>
    Public Sub ExportGrid()
        mActiveControl.ExportToFile()
    End Sub

    ''' <summary>
    ''' A layout change in either control marks the form dirty.
    ''' </summary>
    Private Sub mPivotChartControl_LayoutChanged(sender As Object, e As LayoutChangedEventArgs) Handles mPivotChartControl.LayoutChanged
        DirtyChanged()
    End Sub

    Private Sub mGridControl_LayoutChanged(sender As Object, e As LayoutChangedEventArgs) Handles mGridControl.LayoutChanged
        DirtyChanged()
    End Sub

    ''' <summary>
    ''' Returns the grid control even when the pivot control is the one shown, and Nothing after the
    ''' form has closed.
    ''' </summary>
    <System.ComponentModel.Browsable(False)>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public ReadOnly Property GridControl As Torvovia.WinUI.Controls.CustomGridControl
        Get
            Return mGridControl
        End Get
    End Property

    ''' <summary>
    ''' Creates new controls on each call. The layout list is loaded with False, which picks the
    ''' Boolean overload, so the selection starts at 0. objObjectEvents is taken from mSysArgs here
    ''' and cleared again on closing.
    ''' </summary>
    Private Sub Init()
        mActiveControl = Nothing
        mPivotChartControl = New Torvovia.WinUI.Controls.CustomPivotWithChartControl
        mGridControl = New Torvovia.WinUI.Controls.CustomGridControl
        mGridControl.ClearLayout()
        mPivotChartControl.SysArgs = mSysArgs
        mGridControl.SysArgs = mSysArgs
        InitCustomControls()
        LoadLayoutListControl(False)
        objObjectEvents = mSysArgs.ObjectEvents
    End Sub

    ''' <summary>
    ''' Both controls start hidden with their custom menus off. SetDisplayType then shows the one in
    ''' use and turns its menu back on.
    ''' </summary>
    Private Sub InitCustomControls()
        mActiveControl = Nothing
        With mPivotChartControl
            .Name = "mPivotChartControl"
            .Init(Me)
            .Visible = False
            .AutoPopulateFields = True
            .ShowDisplayModeSelector = True
            .SetCustomMenuVisibility(False)
            .ShowFilterRowHeaders = True
        End With
        With mGridControl
            .Name = "mGridControl"
            .Init(Me)
            .Visible = False
            .AutoPopulateFields = True
            .ShowTitle = False
            .SetCustomMenuVisibility(False)
            .SysArgs = mSysArgs
            .GridSummaryDisplayFormat = Me.GridSummaryDisplayFormat
        End With
    End Sub

    ''' <summary>
    ''' Hides both controls, then shows one. Both and ChartOnly share the pivot control with
    ''' different display modes. Any other value leaves both hidden and mActiveControl Nothing, so
    ''' PrintGrid does nothing. Each control's custom menu follows its visibility.
    ''' </summary>
    Public Sub SetDisplayType(ByVal newDisplayType As PivotReportingTemplate.DisplayTypeIndex)
        mDisplayType = newDisplayType
        mActiveControl = Nothing
        mPivotChartControl.Visible = False
        mGridControl.Visible = False
        Select Case newDisplayType
            Case PivotReportingTemplate.DisplayTypeIndex.Both
                mPivotChartControl.Visible = True
                mPivotChartControl.DisplayMode = PivotWithChartDisplayMode.Both
                mPivotChartControl.BringToFront()
                mActiveControl = mPivotChartControl
            Case PivotReportingTemplate.DisplayTypeIndex.ChartOnly
                mPivotChartControl.Visible = True
                mPivotChartControl.DisplayMode = PivotWithChartDisplayMode.ChartOnly
                mPivotChartControl.BringToFront()
                mActiveControl = mPivotChartControl
            Case PivotReportingTemplate.DisplayTypeIndex.GridOnly
                mGridControl.Visible = True
                mGridControl.BringToFront()
                mActiveControl = mGridControl
        End Select
        mPivotChartControl.SetCustomMenuVisibility(mPivotChartControl.Visible)
        mGridControl.SetCustomMenuVisibility(mGridControl.Visible)
    End Sub

    ''' <summary>
    ''' Only a DataTable with more than one row counts as having saved layouts. The list is loaded
    ''' with addItemIndex.Blank, and a table of one row counts as none.
    ''' </summary>
    Private Function HasSavedlayouts() As Boolean
        If RiLayoutLookup.DataSource Is Nothing Then
            Return False
        ElseIf TypeOf RiLayoutLookup.DataSource Is DataTable Then
            Return CType(RiLayoutLookup.DataSource, DataTable).Rows.Count > 1
        Else
            Return False
        End If
    End Function

    Private mAutoPopulateFields As Boolean = True

    Private mDisplayType As PivotReportingTemplate.DisplayTypeIndex = 0
    ''' <summary>
    ''' The control that printing and export act on. It is Nothing until SetDisplayType picks a
    ''' known display type.
    ''' </summary>
    Private mActiveControl As IDisplayGrid
    ''' <summary>
    ''' True only until the first SetDataSource finishes, so the field chooser can open at most once
    ''' per form.
    ''' </summary>
    Private IsFirstDataSourceSet As Boolean = True

    ''' <summary>
    ''' Calls from another thread are marshalled onto the UI thread with Invoke, which blocks the
    ''' caller until the bind ends. In LINQ mode the argument is ignored and a new server-mode
    ''' source is built on every call. The grid path runs TranslateRefresh after binding. The
    ''' first-bind flag is cleared on every path, including display types that bind nothing.
    ''' </summary>
    Public Sub SetDataSource(ByVal dataSource As Object)
        If InvokeRequired Then
            Invoke(Sub()
                       SetDataSource(dataSource)
                   End Sub)
        Else
            Select Case DisplayType
                Case PivotReportingTemplate.DisplayTypeIndex.Both, PivotReportingTemplate.DisplayTypeIndex.ChartOnly
                    If PivotOptions.UsesLinq() Then
                        mPivotChartControl.DataSource = CreateLinqReportDataSource()
                    Else
                        mPivotChartControl.DataSource = dataSource
                    End If
                    ' Only the first bind with no saved layouts reaches the field chooser. Later
                    ' binds, or a list that already holds layouts, skip it.
                    If Not IsFirstDataSourceSet Then
                    ElseIf HasSavedlayouts() Then
                    Else
                        mPivotChartControl.ShowFieldChooser()
                    End If
                Case PivotReportingTemplate.DisplayTypeIndex.GridOnly
                    If PivotOptions.UsesLinq() Then
                        mGridControl.DataSource = CreateLinqReportDataSource()
                    Else
                        mGridControl.DataSource = dataSource
                    End If
                    TranslateRefresh()
            End Select
            IsFirstDataSourceSet = False
        End If
    End Sub

    ''' <summary>
    ''' Passes the grid view to CoreApp.Walk with an empty string. This runs after each grid bind
    ''' and each grid layout restore.
    ''' </summary>
    Public Sub TranslateRefresh()
        If mGridControl.GridView IsNot Nothing And mSysArgs IsNot Nothing Then
            mSysArgs.CoreApp.Walk(mGridControl.GridView, String.Empty)
        End If
    End Sub

    ''' <summary>
    ''' ApplyFormOptions, SetDataSource and CurrentLayoutXML all branch on this value.
    ''' </summary>
    Public Property DisplayType() As PivotReportingTemplate.DisplayTypeIndex
        Get
            DisplayType = mDisplayType
        End Get
        Set(ByVal newDisplayType As PivotReportingTemplate.DisplayTypeIndex)
            mDisplayType = newDisplayType
            ' While mInitializing is True only the value is stored and the controls are left as
            ' they are.
            If Not mInitializing Then
                SetDisplayType(newDisplayType)
            End If
        End Set
    End Property

    Private mIsDirty As Boolean

    ''' <summary>
    ''' Adds the asterisk only once: "Sales" becomes "*Sales", and a second change leaves it as it
    ''' is.
    ''' </summary>
    Protected Overridable Sub DirtyChanged()
        mIsDirty = True
        If Not Text.StartsWith("*") Then Text = "*" & Text
    End Sub
    ''' <summary>
    ''' Strips one leading asterisk, so "*Sales" becomes "Sales". GridTitleName reads Text, so while
    ''' the form is dirty the printed page heading carries the asterisk.
    ''' </summary>
    Protected Overridable Sub DirtyReset()
        mIsDirty = False
        If Text.StartsWith("*") Then Text = Text.Substring(1, Text.Length - 1)
    End Sub
    ReadOnly Property IsDirty As Boolean
        Get
            Return mIsDirty
        End Get
    End Property

    Public ReadOnly Property BarManager() As DevExpress.XtraBars.BarManager Implements IHostGridViewControls.BarManager
        Get
            Return Me.BarManager1
        End Get
    End Property

    ''' <summary>
    ''' No filter container is hosted, so this always returns Nothing.
    ''' </summary>
    Public ReadOnly Property FilterContainer() As Control Implements IHostGridViewControls.FilterContainer
        Get
            Return Nothing
        End Get
    End Property

    Public ReadOnly Property GridContainer() As Control Implements IHostGridViewControls.GridContainer
        Get
            Return GridContainerPanel
        End Get
    End Property


    ''' <summary>
    ''' Setting the title pushes it to the window, the container panel and both controls, so the
    ''' controls must already exist. OpenForm sets it after Init.
    ''' </summary>
    Public Property GridTitleName() As String Implements IHostGridViewControls.GridTitleName
        Get
            Return Text
        End Get
        Set(ByVal value As String)
            Text = value
            GridContainerPanel.Text = value
            mPivotChartControl.TitleName = value
            mGridControl.TitleName = value
        End Set
    End Property

    ''' <summary>
    ''' An automatic property; nothing in this class reads it.
    ''' </summary>
    Public Property ShowTitle As Boolean Implements IHostGridViewControls.ShowTitle

    ''' <summary>
    ''' Nesting counter for suspended layout loading. EndUIUpdate clamps it at zero, so an extra End
    ''' cannot leave it negative. For example, Begin, Begin, End leaves 1, which is still suspended.
    ''' </summary>
    Private mUIUpdateCount As Integer
    Public Sub BeginUIUpdate()
        mUIUpdateCount += 1
    End Sub
    Public Sub EndUIUpdate()
        mUIUpdateCount -= 1
        If mUIUpdateCount < 0 Then mUIUpdateCount = 0
    End Sub

    ''' <summary>
    ''' True while BeginUIUpdate calls are not yet matched by EndUIUpdate.
    ''' </summary>
    Public ReadOnly Property IsInitializing As Boolean
        Get
            Return mUIUpdateCount > 0
        End Get
    End Property
    ReadOnly Property IsUIUpdateSuspended As Boolean
        Get
            Return mUIUpdateCount > 0
        End Get
    End Property

    ''' <summary>
    ''' Reloads the list and selects the given id while updates are suspended, so EditValueChanged
    ''' does not load it. The layout then loads exactly once, explicitly. ObjectChanged calls this
    ''' with the id it receives.
    ''' </summary>
    Private Sub LoadLayoutListControl(ByVal selectNewID As Integer)
        BeginUIUpdate()
        LoadLayoutListControl(False)
        SelectedLayoutID = selectNewID
        EndUIUpdate()
        LoadLayout(selectNewID)
    End Sub
    ''' <summary>
    ''' Reloads the lookup from the registry for this form's branch and key. With preserveSelection,
    ''' the prior id is set back while updates are suspended, so no layout reloads. Otherwise 0 is
    ''' set with events live, and a change to 0 loads the default layout like a user choice.
    ''' </summary>
    Private Sub LoadLayoutListControl(ByVal preserveSelection As Boolean)
        Dim preSelectedID As Integer = SelectedLayoutID
        ControlLoadsModule.CmbLayoutRegistryIdLoad(mSysArgs, RiLayoutLookup, LayoutBranch, LayoutKey, addItemIndex.Blank)
        If preserveSelection Then
            BeginUIUpdate()
            SelectedLayoutID = preSelectedID
            EndUIUpdate()
        Else
            SelectedLayoutID = 0
        End If
    End Sub

    ''' <summary>
    ''' While updates are suspended the handler leaves at once. Otherwise the edit button (index 1)
    ''' is enabled only for a real layout id, and the chosen layout is loaded.
    ''' </summary>
    Private Sub BeiLayout_EditValueChanged(sender As Object, e As EventArgs) Handles BeiLayout.EditValueChanged
        If IsInitializing Then Exit Sub
        RiLayoutLookup.Buttons(1).Enabled = SelectedLayoutID > 0
        If IsUIUpdateSuspended Then Exit Sub
        LoadSelectedLayout()
    End Sub

    ''' <summary>
    ''' Column 0 holds the id and column 1 the name, and the first exact name match wins. The
    ''' fallback is the first non-zero id, because firstID keeps being replaced while it is 0. For
    ''' example, with rows of ids 0, 5 and 7 and no match, 5 is selected. Selecting goes through
    ''' SelectedLayoutID, so the layout loads unless updates are suspended.
    ''' </summary>
    Public Sub SelectDefaultLayout(ByVal defaultLayoutName As String, ByVal selectFirstIfNotFound As Boolean)
        Dim layoutTable As DataTable = CType(RiLayoutLookup.DataSource, DataTable)
        If layoutTable Is Nothing OrElse layoutTable.Rows.Count = 0 Then Exit Sub
        Dim firstID As Integer = 0
        For Each dr As DataRow In layoutTable.Rows
            If firstID = 0 Then firstID = CType(dr(0), Integer)
            If CType(dr(1), String) = defaultLayoutName Then
                Me.SelectedLayoutID = CType(dr(0), Integer)
                Exit Sub
            End If
        Next
        If selectFirstIfNotFound AndAlso firstID > 0 Then
            SelectedLayoutID = firstID
        End If
    End Sub

    ''' <summary>
    ''' Reads 0 when nothing is selected. The setter writes EditValue, which raises
    ''' EditValueChanged.
    ''' </summary>
    Public Property SelectedLayoutID() As Integer
        Get
            If BeiLayout.EditValue Is Nothing Then Return 0
            Return CInt(BeiLayout.EditValue)
        End Get
        Set(ByVal value As Integer)
            BeiLayout.EditValue = value
        End Set
    End Property

    Public Sub LoadSelectedLayout()
        LoadLayout(SelectedLayoutID)
    End Sub

    ''' <summary>
    ''' The registry object is created on first use and kept for SaveLayout. A selection of 0 or
    ''' less restores the cached default. If the record fails to open, the error is shown and the
    ''' current layout stays. After a restore with suffixed summaries, the grid formats are
    ''' reapplied, and the form is marked clean.
    ''' </summary>
    Public Sub LoadLayout(ByVal layoutID As Integer)
        If Me.LayoutBusinessObject Is Nothing Then Me.LayoutBusinessObject = New Torvovia.Core.LayoutRegistry(mSysArgs)
        If SelectedLayoutID <= 0 Then
            RestoreDefaultLayout()
            Exit Sub
        End If
        Dim result As IMethodResult = LayoutBusinessObject.OpenRecord(layoutID)
        If result.Result <> IMethodResult.MethodResultStatus.Successful Then
            mSysArgs.ShowErr(Me, result)
            Exit Sub
        End If
        Try
            CurrentLayoutXML = LayoutBusinessObject.LayoutXML
            If (Me.GridSummaryDisplayFormat = GridSummaryDisplayFormatIndex.WithSuffixes) AndAlso (Me.mGridControl IsNot Nothing) Then
                mGridControl.SetSummaryDisplayFormatsSuffixedWithSummaryType()
            End If
            DirtyReset()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Writes the cached default back into the active control and clears the dirty state. Errors
    ''' are shown, not thrown.
    ''' </summary>
    Private Sub RestoreDefaultLayout()
        Try
            CurrentLayoutXML = DefaultLayoutXML
            DirtyReset()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Filled by CacheDefaultLayout when the form opens and replaced by any non-empty
    ''' DefaultLayoutXML in the options.
    ''' </summary>
    Private Property DefaultLayoutXML As String

    ''' <summary>
    ''' Routes to the control chosen by DisplayType. Reading gives an empty string for any other
    ''' type, and writing does nothing for it. A grid restore is followed by TranslateRefresh.
    ''' </summary>
    Private Property CurrentLayoutXML As String
        Get
            Select Case DisplayType
                Case PivotReportingTemplate.DisplayTypeIndex.Both, PivotReportingTemplate.DisplayTypeIndex.ChartOnly
                    Return mPivotChartControl.GetLayoutString()
                Case PivotReportingTemplate.DisplayTypeIndex.GridOnly
                    Return mGridControl.GetLayoutString()
                Case Else
                    Return String.Empty
            End Select
        End Get
        Set(ByVal value As String)
            Select Case DisplayType
                Case PivotReportingTemplate.DisplayTypeIndex.Both, PivotReportingTemplate.DisplayTypeIndex.ChartOnly
                    mPivotChartControl.RestoreLayout(value)
                Case PivotReportingTemplate.DisplayTypeIndex.GridOnly
                    mGridControl.RestoreLayout(value)
                    TranslateRefresh()
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Opens a new registry record (id 0) prefilled with the user, branch, key and current layout
    ''' XML. This form saves nothing itself and stays dirty.
    ''' </summary>
    Public Sub SavelayoutAs()
        Try
            Dim defaults As Collections.Generic.List(Of DefaultValue) = New Collections.Generic.List(Of DefaultValue)()
            defaults.Add(New DefaultValue("AppUserID", mSysArgs.AppUserId))
            defaults.Add(New DefaultValue("LayoutBranchName", LayoutBranch))
            defaults.Add(New DefaultValue("LayoutKey", LayoutKey))
            defaults.Add(New DefaultValue("LayoutXML", CurrentLayoutXML))
            Dim editForm As New LayoutRegistryEdit(mSysArgs)
            editForm.OpenForm(0, defaults)
            mLayoutSaveAsOpened = True
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    ' Set once SavelayoutAs has opened its edit form, which then holds the layout to save.
    Private mLayoutSaveAsOpened As Boolean

    ''' <summary>
    ''' With no layout selected, it goes to Save As. If no record was opened, it shows an error. If
    ''' someone else changed the stored copy since it was opened, the user is offered a copy
    ''' instead. Only after an optional overwrite prompt is the XML written and saved. Only a
    ''' successful save clears the dirty state and shows the flyout.
    ''' </summary>
    Public Sub SaveLayout()
        If SelectedLayoutID <= 0 Then
            SavelayoutAs()
            Exit Sub
        End If
        If LayoutBusinessObject Is Nothing Then
            mSysArgs.ShowErr(Me, "Layout was not opened, unable to save.")
            Exit Sub
        End If
        If Not LayoutBusinessObject.IsTimeStampCurrent() Then
            If MessageBoxShow("Someone else has edited this layout since you opened it." & vbCrLf & "Do you want to Save as a copy instead?", _
                      "Warning: Layout edited", MessageBoxButtons.OKCancel, MessageBoxIcon.Question) = DialogResult.OK Then
                SavelayoutAs()
            End If
            Exit Sub
        End If
        If AskToOverwriteExistingLayouts Then
            If MessageBoxShow("Are you sure you want to overwrite the existing layout?", _
                      "Overwrite Existing Layout?", MessageBoxButtons.OKCancel, MessageBoxIcon.Question) = DialogResult.Cancel Then
                Exit Sub
            End If
        End If
        Try
            LayoutBusinessObject.LayoutXML = CurrentLayoutXML
            Dim result As IMethodResult = LayoutBusinessObject.SaveRecord()
            If result.Result = IMethodResult.MethodResultStatus.Successful Then
                DirtyReset()
                ShowFlyoutMessage("Layout Saved Successfully")
            Else
                MessageBoxShowErr(result.ErrorMessage)
            End If
        Catch ex As Exception
            MessageBoxShowErr(ex, Me)
        End Try
    End Sub

    ''' <summary>
    ''' Centres the panel along the top edge; a form 800 wide with a panel 300 wide gives x = 250. A
    ''' background task waits about 1.5 seconds, and its continuation hides the panel off the UI
    ''' thread.
    ''' </summary>
    Private Sub ShowFlyoutMessage(ByVal message As String)
        LblFlyoutMessage.Text = message
        FlyoutPanel1.Options.Location = New Point(CInt((Me.Width - FlyoutPanel1.Width) / 2), 0)
        FlyoutPanel1.ShowPopup()
        Task.Factory.StartNew(Sub()
                                  System.Threading.Thread.Sleep(1500)
                              End Sub).ContinueWith(Sub()
                                                        HideFlyoutMessage()
                                                    End Sub)
    End Sub
    ''' <summary>
    ''' The continuation can fire after the form has closed or been disposed, so each guard exits
    ''' early. Invoke failures during shutdown are swallowed.
    ''' </summary>
    Private Sub HideFlyoutMessage()
        If IsDisposed Then Exit Sub
        If mSysArgs Is Nothing Then Exit Sub
        If FlyoutPanel1.IsDisposed Then Exit Sub
        If InvokeRequired Then
            Try
                Invoke(Sub()
                           FlyoutPanel1.HidePopup()
                       End Sub)
            Catch
            End Try
        Else
            FlyoutPanel1.HidePopup()
        End If
    End Sub

    ''' <summary>
    ''' Holds the record opened by LoadLayout. SaveLayout writes back through it and checks its
    ''' timestamp.
    ''' </summary>
    Private Property LayoutBusinessObject() As LayoutRegistry

    Private Sub BbiSaveLayout_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles BbiSaveLayout.ItemClick
        SaveLayout()
    End Sub

    Private Sub BbiSaveLayoutAs_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles BbiSaveLayoutAs.ItemClick
        SavelayoutAs()
    End Sub

    Private Sub BbiManageLayouts_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles BbiManageLayouts.ItemClick
        ShowLayoutManager()
    End Sub

    ''' <summary>
    ''' Opens the layout list for this form's branch and key with its filters hidden. Errors are
    ''' shown to the user.
    ''' </summary>
    Private Sub ShowLayoutManager()
        Dim detailForm As LayoutRegistryList
        Try
            detailForm = New LayoutRegistryList(mSysArgs)
            detailForm.LayoutRegistryListControl1.ShowFilters = False
            detailForm.OpenForm(LayoutBranch, LayoutKey)
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub PivotGridWithLayoutForm_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        Try
            If Me.IsDirty Then
                ' Yes saves, and closing goes on only when the changes were saved or a Save As
                ' form now holds them. Cancel, or an error thrown while asking or saving, keeps
                ' the form open.
                Select Case MessageBoxShow("Do you want to save your layout changes?", Me.Text, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
                    Case DialogResult.Yes
                        mLayoutSaveAsOpened = False
                        SaveLayout()
                        e.Cancel = Me.IsDirty AndAlso Not mLayoutSaveAsOpened
                    Case DialogResult.No
                    Case DialogResult.Cancel
                        e.Cancel = True
                End Select
            End If
        Catch ex As Exception
            e.Cancel = True
            mSysArgs.ShowErr(Me, ex)
        End Try
        ' The flyout is hidden whether or not closing goes ahead. Cleanup runs only when it does:
        ' each control's data source is detached before the control is closed and released.
        FlyoutPanel1.HidePopup()
        If e.Cancel Then Return
        If mPivotChartControl IsNot Nothing Then
            mPivotChartControl.DataSource = Nothing
            mPivotChartControl.Close()
            mPivotChartControl = Nothing
        End If
        If mGridControl IsNot Nothing Then
            mGridControl.DataSource = Nothing
            mGridControl.ClosingControl()
            mGridControl = Nothing
        End If
        objObjectEvents = Nothing
    End Sub

    Private Sub PivotGridWithLayoutForm_SendMessage(ByVal MessageId As Long, ByVal Message As Object) Handles MyBase.SendMessage

    End Sub

    ''' <summary>
    ''' Only "LayoutRegistry" events are handled. An add with an integer id reloads the list and
    ''' selects and loads that id. An update reloads only when its id is the selected one. Any other
    ''' action, or a value that is not an integer, reloads the list and keeps the current selection.
    ''' Errors are shown with the class and method name.
    ''' </summary>
    Private Sub PivotGridWithLayoutForm_ObjectChanged(ByVal ObjectType As String, ByVal Action As Torvovia.Interfaces.IObjectEvents.zalbeRexAction, ByVal Values As Object) Handles MyBase.ObjectChanged
        Try
            Select Case ObjectType
                Case "LayoutRegistry"
                    If Action = Torvovia.Interfaces.IObjectEvents.zalbeRexAction.raAdded Then
                        If TypeOf Values Is Integer Then
                            LoadLayoutListControl(CType(Values, Integer))
                        Else
                            LoadLayoutListControl(True)
                        End If
                    ElseIf Action = Torvovia.Interfaces.IObjectEvents.zalbeRexAction.raUpdated Then
                        If TypeOf Values Is Integer Then
                            If CType(Values, Integer) = SelectedLayoutID Then LoadLayoutListControl(CType(Values, Integer))
                        Else
                            LoadLayoutListControl(True)
                        End If
                    Else
                        LoadLayoutListControl(True)
                    End If
            End Select


        Catch ex As Exception
            mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    Private Sub LblFlyoutMessage_Click(sender As Object, e As EventArgs) Handles LblFlyoutMessage.Click
        FlyoutPanel1.HidePopup()
    End Sub

    ''' <summary>
    ''' Button index 1 opens the editor for the selected layout. EditValueChanged enables that
    ''' button only for ids above 0.
    ''' </summary>
    Private Sub RiLayoutLookup_ButtonClick(sender As Object, e As ButtonPressedEventArgs) Handles RiLayoutLookup.ButtonClick
        If e.Button.Index = 1 Then
            ShowLayoutEditForm()
        End If
    End Sub

    ''' <summary>
    ''' Does nothing when no saved layout is selected.
    ''' </summary>
    Private Sub ShowLayoutEditForm()
        If SelectedLayoutID <= 0 Then Exit Sub
        Dim detailForm As LayoutRegistryEdit
        detailForm = New LayoutRegistryEdit(mSysArgs)
        detailForm.OpenForm(SelectedLayoutID)
    End Sub

    ''' <summary>
    ''' Setting a value shows the Refresh button, and Nothing hides it.
    ''' </summary>
    Public Property LastPivotDataSourceArguments As PivotDataSourceArguments
        Get
            Return _LastPivotDataSourceArguments
        End Get
        Set(value As PivotDataSourceArguments)
            _LastPivotDataSourceArguments = value
            BbiRefresh.Visibility = If(value Is Nothing, BarItemVisibility.Never, BarItemVisibility.Always)
        End Set
    End Property

    ''' <summary>
    ''' The pivot layout is captured before rebinding and restored afterwards, so the user's
    ''' arrangement survives new data. The LINQ path rebuilds the source and reapplies the form
    ''' options instead. Otherwise the source comes from the template id if it is non-zero, then the
    ''' SQL if it is non-empty, then the callback, and with none of these it exits. Finally still
    ''' resets the cursor and button, and errors go to the caller.
    ''' </summary>
    Public Sub RefreshPivotDataSource()
        If LastPivotDataSourceArguments Is Nothing Then Exit Sub
        Try
            Cursor = Cursors.WaitCursor
            BbiRefresh.Enabled = False
            Dim layoutString As String = String.Empty
            Select Case Me.DisplayType
                Case PivotReportingTemplate.DisplayTypeIndex.ChartOnly, PivotReportingTemplate.DisplayTypeIndex.Both
                    layoutString = Me.mPivotChartControl.GetLayoutString
            End Select
            If PivotOptions.UsesLinq Then
                SetDataSource(Nothing)
                ApplyFormOptions(PivotOptions)
            Else
                Dim ds As Object
                If LastPivotDataSourceArguments.PivotReportingTemplateId <> 0 Then
                    'Refresh the data for the template for the id
                    ds = PivotReport.GetPivotDataSource(mSysArgs, Nothing, LastPivotDataSourceArguments.PivotReportingTemplateId)
                ElseIf LastPivotDataSourceArguments.Sql.Length > 0 Then
                    'Refresh the data using the sql
                    ds = Torvovia.Core.Data.ExecuteDataTable(mSysArgs, Nothing, LastPivotDataSourceArguments.Sql)
                ElseIf LastPivotDataSourceArguments.PivotDataSource IsNot Nothing Then
                    'Refresh the data using the PivotDataSource Callback
                    ds = LastPivotDataSourceArguments.PivotDataSource.GetData
                Else
                    Exit Sub
                End If
                SetDataSource(ds)
                Select Case Me.DisplayType
                    Case PivotReportingTemplate.DisplayTypeIndex.ChartOnly, PivotReportingTemplate.DisplayTypeIndex.Both
                        Me.mPivotChartControl.RestoreLayout(layoutString)
                End Select
            End If

        Catch ex As Exception
            Throw ex
        Finally
            BbiRefresh.Enabled = True
            Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Builds a dynamic class from the LINQ arguments minus the excluded fields and opens a new
    ''' DataContext on the connection string. It gets the table for that class's type, filters it
    ''' with the filter parameters, and wraps the query in a server-mode source typed as Object.
    ''' Each call creates a new context.
    ''' </summary>
    Public Function CreateLinqReportDataSource() As Object
        Dim dynamicClass As Object = PivotOptions.LinqDataSourceArgs.GetDynamicLinqClass(PivotOptions.LinqDataSourceArgs.ExcludeFieldNames)
        Dim linqContext As New System.Data.Linq.DataContext(PivotOptions.LinqDataSourceArgs.SqlConnectionString)
        Dim table = linqContext.GetTable(dynamicClass.GetType)
        Dim linqServerSource = New LinqServerModeSource With {.ElementType = GetType(Object)}
        Dim query = LinqFilterHelper(Of Object).CreateFilteredLinqQueryUsingFilterParameters(table, PivotOptions.LinqDataSourceArgs.FilterParameters)
        linqServerSource.QueryableSource = query
        Return linqServerSource
    End Function

    ''' <summary>
    ''' Reaches through to the pivot control's inner grid, so it needs Init to have run.
    ''' </summary>
    Public ReadOnly Property PivotGridControl() As DevExpress.XtraPivotGrid.PivotGridControl
        Get
            Return mPivotChartControl.PivotGridControl
        End Get
    End Property

    Private Sub BbiRefresh_ItemClick(sender As Object, e As ItemClickEventArgs) Handles BbiRefresh.ItemClick
        Try
            RefreshPivotDataSource()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Forwards the grid control's LayoutReset to anyone handling this form's event.
    ''' </summary>
    Public Event GridLayoutReset(ByVal gv As GridView)
    Private _LastPivotDataSourceArguments As PivotDataSourceArguments

    Private Sub mGridControl_LayoutReset(ByVal gv As GridView) Handles mGridControl.LayoutReset
        RaiseEvent GridLayoutReset(gv)
    End Sub
    ''' <summary>
    ''' Defaults to True. The setter refreshes the button at once.
    ''' </summary>
    <System.ComponentModel.DefaultValue(True)>
    Public Property ResetAutoFilterRowButtonVisible As Boolean
        Get
            Return _ResetAutoFilterRowButtonVisible
        End Get
        Set(value As Boolean)
            _ResetAutoFilterRowButtonVisible = value
            ResetAutoFilterRowButtonStateRefresh()
        End Set
    End Property
    Private _ResetAutoFilterRowButtonVisible As Boolean = True


    ''' <summary>
    ''' The button shows only when a grid view exists, this property is True and the grid shows its
    ''' auto-filter row. It is refreshed whenever that row is toggled.
    ''' </summary>
    Public Sub ResetAutoFilterRowButtonStateRefresh()
        With BbiResetAutoFilterRow
            If (mGridControl.GridView IsNot Nothing) AndAlso (ResetAutoFilterRowButtonVisible And mGridControl.ShowAutoFilterRow) Then
                .Visibility = BarItemVisibility.Always
            Else
                .Visibility = BarItemVisibility.Never
            End If
        End With
    End Sub

    Private Sub BbiResetAutoFilterRow_ItemClick(sender As Object, e As ItemClickEventArgs) Handles BbiResetAutoFilterRow.ItemClick
        Try
            ResetAutoFilterRow()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Clears all auto-filter conditions inside BeginUpdate and EndUpdate, so the grid redraws
    ''' once. Visible columns with no active filter then get default behaviour. Columns that still
    ''' carry a filter are left as they are.
    ''' </summary>
    Public Overridable Sub ResetAutoFilterRow()
        If mGridControl.GridView Is Nothing Then Exit Sub
        With mGridControl.GridView
            .BeginUpdate()
            .ResetAutoFilterConditions()
            .OptionsFilter.AllowAutoFilterConditionChange = DefaultBoolean.True
            If .VisibleColumns.Count > 0 Then
                For Each col As GridColumn In .VisibleColumns
                    With col
                        If .FilterInfo.FilterCriteria Is Nothing Then
                            ' String columns match on the displayed text with Contains, so typing
                            ' "ann" matches "Joanne". All other types use the default condition on
                            ' the underlying value.
                            Select Case col.ColumnType.FullName
                                Case "System.String"
                                    .OptionsFilter.AutoFilterCondition = AutoFilterCondition.Contains
                                    .FilterMode = ColumnFilterMode.DisplayText
                                Case Else
                                    .OptionsFilter.AutoFilterCondition = AutoFilterCondition.Default
                                    .FilterMode = ColumnFilterMode.Value
                            End Select
                        End If
                    End With
                Next
            End If
            .EndUpdate()
        End With
    End Sub

    Private Sub mGridControl_ShowAutoFilterRowCheckedChanged() Handles mGridControl.ShowAutoFilterRowCheckedChanged
        Try
            ResetAutoFilterRowButtonStateRefresh()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Override this method in your derived class
    ''' to code the after restore layout logic
    ''' it stops it getting called mutiple times.
    ''' </summary>
    ''' <remarks></remarks>
    Public Overridable Sub AfterRestoreLayout() Handles mGridControl.AfterRestoreLayout
        'Does nothing in the base class
    End Sub

    ''' <summary>
    ''' The export button stays disabled from the start of a grid export until it ends.
    ''' </summary>
    Private Sub mGridControl_ExportStarted() Handles mGridControl.ExportStarted
        BbiExport.Enabled = False
    End Sub
    Private Sub mGridControl_ExportEnded() Handles mGridControl.ExportEnded
        BbiExport.Enabled = True
    End Sub

    Private Sub mPivotChartControl_FieldListLoaded(ByRef columndata As DataTable) Handles mPivotChartControl.FieldListLoaded

    End Sub

End Class
