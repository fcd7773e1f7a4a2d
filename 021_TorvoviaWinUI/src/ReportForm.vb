' Hosts a report criteria control in a ribbon form and routes the user's actions to it. The
' OpenForm overloads pick the icon and printer and then call OpenFormCommon, which initialises the
' control, docks it, loads saved criteria and sets which buttons show. The print, preview, export,
' email and analysis handlers all build or validate reports from the same ReportCriteriaControlUI,
' so an OpenForm call must run before any of them. Saved-criteria state lives in the editors of
' GrpSavedCriteria; RecordStateRefresh fills it and SaveReportCriteria reads it back through
' wrapper properties. The schedule popup is rebuilt from the subscription list each time it opens,
' and the items it creates are tracked so their handlers can be detached.
Imports Torvovia.Core
Imports Torvovia.Reporting
Imports DevExpress.XtraPivotGrid
Imports Torvovia.Interfaces
Imports System.ComponentModel
Imports DevExpress.XtraCharts
Imports DevExpress.XtraBars

''' <summary>
''' Implements IReportForm so other code can refresh the saved-criteria state and load criteria by
''' ID through this form. It also overrides SingleInstanceFormArgs and HelpTopicEntryKey from the
''' base form.
''' </summary>
Public Class ReportForm
    Inherits Torvovia.WinUI.BaseForms.BaseForm
    Implements IReportForm

#Region "Props"
    ''' <summary>
    ''' Assigned in OpenFormCommon. ShowReport and PrintReport check it for Nothing. The export,
    ''' email, clear, save, refresh and close paths use it directly, so they need an OpenForm
    ''' overload to have run first.
    ''' </summary>
    Public Property ReportCriteriaControlUI As IReportCriteriaControl
    ''' <summary>
    ''' Passed on to printing, preview and the analysis display form. When it is empty, PrintReport
    ''' calls the parameterless ReportPrintTool.Print, which uses the default printer.
    ''' </summary>
    Public Property ReportPrinterName As String
    ''' <summary>
    ''' Key built by GetSingleInstanceArgs in OpenFormCommon and returned by the
    ''' SingleInstanceFormArgs override. It identifies the pair of report and saved criteria that
    ''' this form shows.
    ''' </summary>
    Private mSingleInstanceFormArgs As String
    Private _ReportTemplateDisplayControl As ReportTemplateDisplayControl
    ''' <summary>
    ''' Guards LoadCriteriaListControls so the three user combo boxes are filled once per form, even
    ''' though RecordStateRefresh runs after opening and after every save.
    ''' </summary>
    Private Property HaveCriteriaListControlsBeenLoaded As Boolean = False
    ''' <summary>
    ''' Items created for the schedule popup. They are kept so that PopupMenuScheduleClear can
    ''' detach their click handlers and remove them from BarManager1 before the menu is rebuilt or
    ''' the form closes.
    ''' </summary>
    Private _PopupMenuScheduleBarButtonItems As New List(Of BarButtonItem)

#End Region


    Public Sub New(ByVal sysArgs As ISystemArguments)
        InitializeComponent()
        ' Stored before any OpenForm call because OpenFormCommon passes it to the criteria
        ' control's Init.
        mSysArgs = sysArgs

    End Sub
#Region "OpenForm"

    ''' <summary>
    ''' The overloads differ only in which of printer name, icon and saved-criteria ID the caller
    ''' supplies, and all of them end in OpenFormCommon. This one uses the given icon and passes
    ''' Guid.Empty as the saved-criteria ID.
    ''' </summary>
    Public Sub OpenForm(ByVal reportCriteriaControl As IReportCriteriaControl, ByVal szReportPrinterName As String, ByVal formIcon As Icon)
        OpenFormCommon(reportCriteriaControl, szReportPrinterName, formIcon, Guid.Empty)
    End Sub

    Public Sub OpenForm(ByVal reportCriteriaControl As IReportCriteriaControl, ByVal szReportPrinterName As String)
        OpenFormCommon(reportCriteriaControl, szReportPrinterName, reportCriteriaControl.ReportIcon, Guid.Empty)
    End Sub

    Public Sub OpenForm(ByVal reportCriteriaControl As IReportCriteriaControl)
        ' The empty printer name later makes PrintReport fall back to the default printer.
        OpenFormCommon(reportCriteriaControl, "", reportCriteriaControl.ReportIcon, Guid.Empty)
    End Sub

    Public Sub OpenForm(ByVal reportCriteriaControl As IReportCriteriaControl, ByVal reportCriteriaControlFilterArgumentID As Guid)
        ' With no explicit printer, the name is read from the computer registry wrapper's base
        ' report printer setting.
        Dim szReportPrinterName As String = New Torvovia.Core.RegistryWrappers.BaseComputerRegistryWrapper().ReportPrinterNameBase
        Dim formIcon As Icon
        ' Both Guid.Empty and Constants.EmptyGuidValue count as having no saved criteria. Only a
        ' real ID switches the form to the icon for saved filter arguments.
        If reportCriteriaControlFilterArgumentID <> Guid.Empty AndAlso reportCriteriaControlFilterArgumentID <> Constants.EmptyGuidValue Then
            formIcon = reportCriteriaControl.ReportIconForSavedFilterArguments
        Else
            formIcon = reportCriteriaControl.ReportIcon
        End If
        OpenFormCommon(reportCriteriaControl, szReportPrinterName, formIcon, reportCriteriaControlFilterArgumentID)
    End Sub

    Public Sub OpenForm(ByVal reportCriteriaControl As IReportCriteriaControl, ByVal reportPrinterName As String, ByVal reportCriteriaControlFilterArgumentID As Guid)
        Dim formIcon As Icon
        If reportCriteriaControlFilterArgumentID <> Guid.Empty AndAlso reportCriteriaControlFilterArgumentID <> Constants.EmptyGuidValue Then
            formIcon = reportCriteriaControl.ReportIconForSavedFilterArguments
        Else
            formIcon = reportCriteriaControl.ReportIcon
        End If
        OpenFormCommon(reportCriteriaControl, reportPrinterName, formIcon, reportCriteriaControlFilterArgumentID)
    End Sub

    ''' <summary>
    ''' Returns the key that OpenFormCommon stores, so it is Nothing until an OpenForm overload has
    ''' run.
    ''' </summary>
    Public Overrides ReadOnly Property SingleInstanceFormArgs As String
        Get
            Return mSingleInstanceFormArgs
        End Get
    End Property
    ''' <summary>
    ''' Shared opening sequence, and its order matters. The control is initialised before its title
    ''' is read, the analysis buttons are set up before the form is shown, and the form is shown
    ''' before docking and before saved criteria are loaded into the docked control.
    ''' </summary>
    Private Sub OpenFormCommon(ByVal reportCriteriaControl As IReportCriteriaControl, ByVal szReportPrinterName As String, ByVal formIcon As Icon, ByVal reportCriteriaControlFilterArgumentID As Guid)
        ' A Nothing icon, for example from a control with no ReportIcon, leaves the form's
        ' existing icon in place.
        If Not formIcon Is Nothing Then
            Me.Icon = formIcon
        End If

        ReportCriteriaControlUI = reportCriteriaControl
        ReportCriteriaControlUI.Init(mSysArgs)
        Me.Text = ReportCriteriaControlUI.ReportTitle & " - Report Criteria"
        ReportPrinterName = szReportPrinterName
        SetupAnalysisDropDownButton(reportCriteriaControl)
        mSingleInstanceFormArgs = GetSingleInstanceArgs(reportCriteriaControl.ReportCriteriaControlID, reportCriteriaControlFilterArgumentID)
        ' this show must be before the dockincontainer call
        Me.Show()

        reportCriteriaControl.DockInContainer(Me.PnlReportCriteria)
        ' LoadCriteriaByID is called even when the ID is Guid.Empty. A failed result is shown to
        ' the user, but opening continues.
        Dim mr As IMethodResult = reportCriteriaControl.LoadCriteriaByID(reportCriteriaControlFilterArgumentID)
        If mr.Result <> IMethodResult.MethodResultStatus.Success Then
            mSysArgs.ShowErr(Me, mr)
        End If
        ' Must come after the control is assigned and its criteria loaded, because it reads
        ' IsLoadedFromCriteria and LoadedReportCriteria.
        Me.RecordStateRefresh()
        ' Both criteria base classes expose CanSchedule. When it is False, the schedule drop-down,
        ' the ribbon item and the ribbon group are all hidden. A control of neither type keeps
        ' scheduling visible.
        If TypeOf reportCriteriaControl Is BaseReportCriteriaControl Then
            If Not CType(reportCriteriaControl, BaseReportCriteriaControl).CanSchedule Then
                Me.DropDownButtonSchedule.Visible = False
                Me.bbiSchedule.Visibility = BarItemVisibility.Never
                Me.rbgSchedule.Visible = False
            End If
        ElseIf TypeOf reportCriteriaControl Is BaseReportCriteriaControlV2 Then
            If Not CType(reportCriteriaControl, BaseReportCriteriaControlV2).CanSchedule Then
                Me.DropDownButtonSchedule.Visible = False
                Me.bbiSchedule.Visibility = BarItemVisibility.Never
                Me.rbgSchedule.Visible = False
            End If
        End If

    End Sub

    Public Shared Function GetSingleInstanceArgs(ByVal reportCriteriaControlID As Guid, ByVal reportCriteriaControlFilterArgumentID As Guid) As String
        ' Produces "Rpt=<control id>|Args=<filter argument id>" using the default Guid text
        ' format. The same report opened with different saved criteria therefore yields different
        ' keys.
        Return "Rpt=" & reportCriteriaControlID.ToString & "|Args=" & reportCriteriaControlFilterArgumentID.ToString

    End Function

#End Region
    ''' <summary>
    ''' Sets up the BtnAnalyse dropdownbutton
    ''' </summary>
    ''' <param name="reportCriteriaControl"></param>
    ''' <remarks></remarks>
    Private Sub SetupAnalysisDropDownButton(ByVal reportCriteriaControl As IReportCriteriaControl)
        ' Hidden first so it stays hidden on either early exit. At the end it is shown only if at
        ' least one analysis item was added.
        Me.BtnAnalyze.Visible = False
        If reportCriteriaControl Is Nothing Then Exit Sub
        ' A generation-only control hides the whole customize group and leaves the generate and
        ' export buttons as the designer set them.
        If reportCriteriaControl.SupportsReportGenerationOnly Then
            Me.rbgCustomize.Visible = False
            Exit Sub
        End If
        Dim modes() As IReportCriteriaControl.ReportGenerationMethodIndex = reportCriteriaControl.GetSupportedReportGenerationMethods
        Dim szCaption As String = ""
        Dim bHaveNonStandardMode As Boolean = False

        ' A Default mode only sets the flag that shows the standard generate, print, export and
        ' email buttons. Every other mode becomes an mnuAnalyze item tagged with that mode. Pivot,
        ' grid and LINQ pivot modes also reveal the matching ribbon button.
        For Each eMode As IReportCriteriaControl.ReportGenerationMethodIndex In modes
            If eMode = IReportCriteriaControl.ReportGenerationMethodIndex.Default OrElse eMode = IReportCriteriaControl.ReportGenerationMethodIndex.Default Then
                bHaveNonStandardMode = True
            Else
                szCaption = reportCriteriaControl.GetReportGenerationMethodCaption(eMode)
                ' Each item is created on BarManager1 and wired to OnAnalyze_ItemClick.
                ' RemoveAnalyzeMenuHandlers detaches these handlers when the form closes.
                Dim mi As New DevExpress.XtraBars.BarButtonItem(Me.BarManager1, szCaption)
                mi.Tag = eMode
                Me.mnuAnalyze.AddItem(mi)
                AddHandler mi.ItemClick, AddressOf OnAnalyze_ItemClick

                Select Case CType(mi.Tag, IReportCriteriaControl.ReportGenerationMethodIndex)
                    Case IReportCriteriaControl.ReportGenerationMethodIndex.PivotReport_Both, _
                        IReportCriteriaControl.ReportGenerationMethodIndex.PivotReport_Grid, _
                        IReportCriteriaControl.ReportGenerationMethodIndex.PivotReport_Chart
                        ' If several pivot modes are supported, bbiPivot's Tag ends up as the last
                        ' one enumerated, so that ribbon button runs only that mode.
                        Me.bbiPivot.Visibility = BarItemVisibility.Always
                        Me.bbiPivot.Tag = eMode

                    Case IReportCriteriaControl.ReportGenerationMethodIndex.GridReport
                        Me.bbiGrid.Visibility = BarItemVisibility.Always
                        Me.bbiGrid.Tag = eMode

                    Case IReportCriteriaControl.ReportGenerationMethodIndex.PivotReport_Linq
                        Me.bbiLinqPivot.Visibility = BarItemVisibility.Always
                        Me.bbiLinqPivot.Tag = eMode

                End Select
            End If
        Next

        ' Example: modes {Default, GridReport} add one menu item, so BtnAnalyze and rbgCustomize
        ' show and the flag is True. Modes {GridReport} alone also show Analyze, but hide email,
        ' export, preview, print and the generate group.
        Me.BtnAnalyze.Visible = Me.mnuAnalyze.ItemLinks.Count > 0
        Me.rbgCustomize.Visible = Me.mnuAnalyze.ItemLinks.Count > 0

        Me.BtnEmail.Visible = bHaveNonStandardMode
        Me.BtnExport.Visible = bHaveNonStandardMode
        Me.BtnPreview.Visible = bHaveNonStandardMode
        Me.BtnPrint.Visible = bHaveNonStandardMode
        Me.rbgGenerate.Visible = bHaveNonStandardMode


        ' IIf returns Object, and the result is converted back to BarItemVisibility on assignment.
        Me.bbiEmail.Visibility = IIf(bHaveNonStandardMode, BarItemVisibility.Always, BarItemVisibility.Never)
        ' When no Default mode exists but the control implements the custom export service, the
        ' export ribbon item follows SupportsCustomExportMethod and rbgExport keeps its current
        ' state. In every other case rbgExport's visibility follows the flag.
        If Not bHaveNonStandardMode AndAlso GetType(IReportCriteriaControlCustomExportService).IsAssignableFrom(reportCriteriaControl.GetType) Then
            Dim ics As IReportCriteriaControlCustomExportService = reportCriteriaControl
            If Not ics Is Nothing Then
                If ics.SupportsCustomExportMethod Then
                    Me.bbiExport.Visibility = BarItemVisibility.Always
                Else
                    Me.bbiExport.Visibility = BarItemVisibility.Never
                End If
            End If
        Else
            Me.rbgExport.Visible = bHaveNonStandardMode
        End If

    End Sub
    ''' <summary>
    ''' remove the handler from the BarButtonItems on the mnuAnalyze
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub RemoveAnalyzeMenuHandlers()
        ' There is nothing to detach when Analyze is hidden or the menu is empty. Each link's item
        ' is a BarButtonItem created in SetupAnalysisDropDownButton.
        If Not Me.BtnAnalyze.Visible OrElse Me.mnuAnalyze.ItemLinks.Count = 0 Then Exit Sub
        Try
            For x As Integer = 0 To Me.mnuAnalyze.ItemLinks.Count - 1
                RemoveHandler Me.mnuAnalyze.ItemLinks(x).Item.ItemClick, AddressOf OnAnalyze_ItemClick
            Next
        Catch ex As Exception
            mSysArgs.ShowErr(Me, "Error removing Analyze menu handlers", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Called when an Analyze button is clicked
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub OnAnalyze_ItemClick(sender As Object, e As ItemClickEventArgs) Handles bbiPivot.ItemClick, bbiGrid.ItemClick, bbiLinqPivot.ItemClick
        ' Tags come from SetupAnalysisDropDownButton, for both the menu items and the bbiPivot,
        ' bbiGrid and bbiLinqPivot ribbon buttons. The control's current generation method is
        ' saved here so a chosen analysis affects only this one ShowReport call.
        Dim eDefaultGenMode As IReportCriteriaControl.ReportGenerationMethodIndex = ReportCriteriaControlUI.ReportGenerationMethod
        Try
            ReportCriteriaControlUI.ReportGenerationMethod = CType(e.Item.Tag, IReportCriteriaControl.ReportGenerationMethodIndex)
            ShowReport()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
        ' Runs after the Catch as well, so the previous method is restored even if ShowReport
        ' fails.
        ReportCriteriaControlUI.ReportGenerationMethod = eDefaultGenMode
    End Sub
    Public Overrides ReadOnly Property HelpTopicEntryKey As String
        Get
            ' Once a criteria control is set, help is keyed by its full type name, so each report
            ' type can map to its own help topic.
            If Me.ReportCriteriaControlUI Is Nothing Then
                Return MyBase.HelpTopicEntryKey
            Else
                Return Me.ReportCriteriaControlUI.GetType.ToString
            End If
        End Get
    End Property
#Region "Report Functions"

    ''' <summary>
    ''' Adds the criteria panel's offsets and the form's remaining margins to the control size.
    ''' Height also adds RibbonControl1's height, and width adds a further 200 pixels. Example: a
    ''' 600-wide control in a 600-wide form whose panel has Left 8 and Width 584 gives 600 + 8 + 200
    ''' + (600 - 8 - 584) = 816.
    ''' </summary>
    Private Function CalcFormSize(ByVal controlSize As Size) As Size
        Dim sz As New Size
        sz.Height = controlSize.Height + Me.PnlReportCriteria.Top + Me.RibbonControl1.Height + (Me.Height - Me.PnlReportCriteria.Top - Me.PnlReportCriteria.Height)
        sz.Width = controlSize.Width + Me.PnlReportCriteria.Left + 200 + (Me.Width - Me.PnlReportCriteria.Left - Me.PnlReportCriteria.Width)
        Return sz
    End Function

    ''' <summary>
    ''' Opens the analysis display form for the control's current generation method. It returns
    ''' without any message when no control is set or when its criteria fail validation.
    ''' </summary>
    Public Sub ShowReport()
        Try
            If ReportCriteriaControlUI Is Nothing Then Exit Sub
            If Not ReportCriteriaControlUI.ValidateCriteria Then Exit Sub

            Dim eDatasourceGetMethod As IReportCriteriaControlExtended.DataSourceGetMethodIndex = IReportCriteriaControlExtended.DataSourceGetMethodIndex.Default
            ' Nothing for an enum is its zero value. Every handled case below overwrites it, and
            ' the Else branch exits before it is used.
            Dim eDisplayMode As PivotReportingTemplate.DisplayTypeIndex = Nothing

            'Get the DisplayMode requested by the ReportCriteriaControl
            Select Case ReportCriteriaControlUI.ReportGenerationMethod
            Case IReportCriteriaControl.ReportGenerationMethodIndex.PivotReport_Both
                eDisplayMode = PivotReportingTemplate.DisplayTypeIndex.Both
            ' Chart requests also map to Both. Grid and LINQ pivot share PivotGridOnly, and
            ' GridReport maps to GridOnly.
            Case IReportCriteriaControl.ReportGenerationMethodIndex.PivotReport_Chart
                eDisplayMode = PivotReportingTemplate.DisplayTypeIndex.Both
            Case IReportCriteriaControl.ReportGenerationMethodIndex.PivotReport_Grid, IReportCriteriaControl.ReportGenerationMethodIndex.PivotReport_Linq
                eDisplayMode = PivotReportingTemplate.DisplayTypeIndex.PivotGridOnly
            Case IReportCriteriaControl.ReportGenerationMethodIndex.GridReport
                eDisplayMode = PivotReportingTemplate.DisplayTypeIndex.GridOnly
            Case Else
                ' Any other method, including Default, stops here with a message instead of
                ' opening the display form.
                MessageBoxShow("Report Generation Method '" & ReportCriteriaControlUI.ReportGenerationMethod.ToString & " Not Handled, consider using the Custom Mode.", "Show Report", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                Exit Sub
            End Select

            'Get the requested Datasourcemethod if the Report Criteria Control supports it
            If Util.ReportCriteriaControlObjectIsExtended(ReportCriteriaControlUI) Then
                eDatasourceGetMethod = CType(ReportCriteriaControlUI, IReportCriteriaControlExtended).DataSourceGetMethod
            End If

            ' The display form receives the criteria control itself and refreshes from it, with
            ' the printer name and the filter description taken from the control's report
            ' arguments.
            Dim frm As New PivotReportingDisplayForm(mSysArgs)
            frm.ReportFiltersDescription = ReportCriteriaControlUI.GetReportArguments.GetFilterParametersDescription
            frm.PrinterName = ReportPrinterName
            frm.OpenFormInReportModeWithRefresh(ReportCriteriaControlUI, eDisplayMode, eDatasourceGetMethod)

        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub
    Private Function IsNonStandardReportMode(ByVal eMode As IReportCriteriaControl.ReportGenerationMethodIndex) As Boolean
        If eMode = IReportCriteriaControl.ReportGenerationMethodIndex.Default Then
            IsNonStandardReportMode = False
        ElseIf eMode = IReportCriteriaControl.ReportGenerationMethodIndex.Default Then
            IsNonStandardReportMode = False
        Else
            IsNonStandardReportMode = True
        End If
    End Function
    ''' <summary>
    ''' Builds the report from the criteria control, then either previews or prints it. For
    ''' printing, CustomReportPrintingService gets the first chance. Only if it leaves Handled unset
    ''' does ReportPrintTool print, to the named printer or to the default printer when the name is
    ''' empty.
    ''' </summary>
    Private Sub PrintReport(ByVal preview As Boolean, ByVal printerName As String)
        Dim form As ReportPreviewForm

        If ReportCriteriaControlUI Is Nothing Then Exit Sub
        If Not ReportCriteriaControlUI.ValidateCriteria Then Exit Sub

        Dim rpt As DevExpress.XtraReports.UI.XtraReport = Nothing
        Try
            ' A creation error is shown and leaves rpt as Nothing, which ends the method before
            ' the wait cursor is set.
            rpt = ReportCriteriaControlUI.CreateReport
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
        If rpt Is Nothing Then Exit Sub

        ' The print branch resets the cursor explicitly on each of its early exits as well as at
        ' the end.
        Me.Cursor = Cursors.WaitCursor
        If preview Then
            form = New ReportPreviewForm(mSysArgs, Me.Icon)
            form.OpenForm(rpt, ReportCriteriaControlUI.ReportTitle, printerName, False)

        Else
            Try
                ' The hook receives the report, its title and the default printer, and can take
                ' over printing by setting Handled.
                Dim cpa = New CustomReportPrintingService.CustomPrintReportPrintReportArgs With {.DefaultPrinter = printerName, .ReportTitle = ReportCriteriaControlUI.ReportTitle, .Report = rpt}
                CustomReportPrintingService.OnCustomPrintReport(Me, cpa)
                If cpa.Handled Then
                    Me.Cursor = Cursors.Default
                    Exit Sub
                End If
            Catch ex As Exception
                Me.Cursor = Cursors.Default
                mSysArgs.ShowErr(Me, ex)
                Exit Sub
            End Try

            ' The Using block disposes the print tool after printing or after the fallback dialog.
            Using tool As New DevExpress.XtraReports.UI.ReportPrintTool(rpt, False)

            Try
                If Not String.IsNullOrEmpty(printerName) Then
                    tool.Print(printerName)
                Else
                    tool.Print()

                End If
            Catch ex As Exception
                ' If direct printing fails, for example because of an unknown printer name, the
                ' error is shown and the print dialog is offered so the user can pick another
                ' printer. A failure of the dialog is only reported.
                mSysArgs.ShowErr(Me, ex)
                Try
                    tool.PrintDialog()
                Catch exDialog As Exception
                    mSysArgs.ShowErr(Me, exDialog)
                End Try
            End Try
            End Using
        End If
        Me.Cursor = Cursors.Default

    End Sub

#End Region

#Region "Button, Menu Events"
    ''' <summary>
    ''' Each handler here serves both a classic button and its ribbon item, which is why the
    ''' handlers take a plain EventArgs.
    ''' </summary>
    Private Sub BtnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnClose.Click, bbiClose.ItemClick
        Me.Close()
    End Sub

    Private Sub BtnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnPrint.Click, bbiPrint.ItemClick
        PrintReport(False, ReportPrinterName)
    End Sub

    Private Sub BtnPreview_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnPreview.Click, bbiPreview.ItemClick
        PrintReport(True, ReportPrinterName)
    End Sub
    Private Sub BtnExport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnExport.Click, bbiExport.ItemClick
        ' Custom export is used when the control implements the export service and supports it.
        ' Otherwise a ReportPreviewForm is created only to run ExportReport, and Finally closes it
        ' whether the export succeeds or fails.
        If GetType(IReportCriteriaControlCustomExportService).IsAssignableFrom(ReportCriteriaControlUI.GetType) Then
            Dim ics As IReportCriteriaControlCustomExportService = ReportCriteriaControlUI
            If Not ics Is Nothing Then
                If ics.SupportsCustomExportMethod Then
                    Try
                        ' The click's event args are passed straight to the control's export
                        ' method.
                        ics.CustomExportData(Me, e)
                    Catch ex As Exception
                        mSysArgs.ShowErr(Me, ex)
                    End Try
                    Exit Sub
                End If
            End If
        End If
        Dim PreviewForm As ReportPreviewForm = Nothing
        Try
            Me.Cursor = Cursors.WaitCursor
            PreviewForm = New ReportPreviewForm(mSysArgs, Me.Icon)
            ' CreateReport runs inside the Try, so a failure to build the report is reported and
            ' the temporary form is still closed.
            PreviewForm.ExportReport(ReportCriteriaControlUI.CreateReport)

        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        Finally
            Me.Cursor = Cursors.Default
            If Not PreviewForm Is Nothing Then
                PreviewForm.Close()
                PreviewForm = Nothing
            End If
        End Try
    End Sub

    Private Sub BtnEmail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnEmail.Click, bbiEmail.ItemClick
        Try
            Me.Cursor = Cursors.WaitCursor
            Dim rpt As DevExpress.XtraReports.UI.XtraReport = ReportCriteriaControlUI.CreateReport()
            ' A BaseReportCriteriaControl can send the email itself by setting Handled. Otherwise,
            ' and for other control types, the standard ReportPreviewForm email path runs with the
            ' same report.
            If TypeOf ReportCriteriaControlUI Is BaseReportCriteriaControl Then
                Dim args As New EmailReportArguments With {.Report = rpt}
                CType(ReportCriteriaControlUI, BaseReportCriteriaControl).EmailReport(args)
                ' Exit Sub inside the Try still runs Finally, so the cursor is restored.
                If args.Handled Then Exit Sub
            End If
            ReportPreviewForm.EmailReport(mSysArgs, rpt, ReportCriteriaControlUI.ReportTitle, Me.Icon)
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        Finally
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub BtnClearCriteria_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bbiClear.ItemClick, BtnClearCriteria.Click
        Try
            ReportCriteriaControlUI.ClearCriteria()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub BtnSaveCriteria_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnSaveCriteria.Click, bbiSave.ItemClick
        SaveReportCriteria()
    End Sub

    Private Sub BtnSaveCriteriaAs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bbiSaveAs.ItemClick, BtnSaveCriteriaAs.Click
        SaveReportCriteriaAs()
    End Sub

    Private Sub mnuAnalyze_Popup(sender As Object, e As EventArgs) Handles mnuAnalyze.Popup
        Try
            ' Both popups pass themselves to WalkObject. Any error it raises is shown in a message
            ' box rather than propagated.
            WalkObject(sender)
        Catch ex As Exception
            MessageBoxShowErr(ex, Me)
        End Try
    End Sub

    Private Sub PopupMenuSchedule_Popup(sender As Object, e As EventArgs) Handles PopupMenuSchedule.Popup
        Try
            WalkObject(sender)
        Catch ex As Exception
            MessageBoxShowErr(ex, Me)
        End Try
    End Sub

#End Region

#Region "Save Report"
    ''' <summary>
    ''' Overwrites the loaded saved criteria in place. Criteria that were never saved go to
    ''' SaveReportCriteriaAs instead, which asks for a name first.
    ''' </summary>
    Public Sub SaveReportCriteria()

        If Not ReportCriteriaControlUI.IsLoadedFromCriteria Then
            SaveReportCriteriaAs()
            Exit Sub
        End If

        Try
            ' Ownership and lock fields are copied from the form's editors into the loaded filter
            ' argument before SaveCriteria is called. SaveCriteria receives only the name and
            ' description directly.
            Dim filterArgument As ReportCriteriaControlFilterArgument = ReportCriteriaControlUI.LoadedReportCriteria
            filterArgument.AppUserId = Me.SavedCriteriaAppUserID
            filterArgument.AppUserGroupId = Me.SavedCriteriaAppUserGroupID
            filterArgument.AppUserOwnerId = Me.SavedCriteriaAppUserOwnerID
            filterArgument.Locked = Me.Locked

            Dim mr As IMethodResult = ReportCriteriaControlUI.SaveCriteria(Me.CriteriaName, Me.CriteriaDescription)
            If mr.Result = IMethodResult.MethodResultStatus.Success Then
                Me.ShowSuccessMessage()
                ' The refresh re-reads the saved record into the editors. If a template display
                ' control is attached, it is told that the filter argument was saved.
                Me.RecordStateRefresh()
                If Not Me.ReportTemplateDisplayControl Is Nothing Then
                    Me.ReportTemplateDisplayControl.AfterReportCriteriaSaveFilterArgument()
                End If
            Else
                mSysArgs.ShowErr(Me, mr)
            End If
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub
    Private Sub ShowSuccessMessage()

        Me.ToolTipController1.ShowHint("Criteria Saved", Me.BtnSaveCriteria, DevExpress.Utils.ToolTipLocation.TopCenter)
    End Sub
    Public Property ReportTemplateDisplayControl As ReportTemplateDisplayControl
        Get
            Return _ReportTemplateDisplayControl
        End Get
        Set(value As ReportTemplateDisplayControl)
            _ReportTemplateDisplayControl = value
        End Set
    End Property

    ''' <summary>
    ''' Opens the filter-argument edit form with Guid.Empty, that is, for a new record. When the
    ''' current criteria were already saved, their name and description are offered as defaults.
    ''' </summary>
    Public Sub SaveReportCriteriaAs()

        'Open the RADMA control form for adding an Report Criteria Control/Report
        Dim reportCriteriaControlFilterArgumentEdit As New ReportCriteriaControlFilterArgumentEdit(mSysArgs)
        Dim defaults As New List(Of DefaultValue)

        If ReportCriteriaControlUI.IsLoadedFromCriteria Then
            defaults.Add(New DefaultValue("CriteriaName", Me.CriteriaName))
            defaults.Add(New DefaultValue("CriteriaDescription", Me.CriteriaDescription))
        End If

        reportCriteriaControlFilterArgumentEdit.ReportForm = Me
        reportCriteriaControlFilterArgumentEdit.ReportCriteriaControlUI = ReportCriteriaControlUI
        reportCriteriaControlFilterArgumentEdit.ReportTemplateDisplayControlUI = Me.ReportTemplateDisplayControl
        reportCriteriaControlFilterArgumentEdit.OpenForm(Guid.Empty, defaults)
        ' For extended controls, the grid and pivot layouts are handed to the edit form after its
        ' OpenForm call.
        If Util.ReportCriteriaControlObjectIsExtended(ReportCriteriaControlUI) Then
            Dim rpt As IReportCriteriaControlExtended = ReportCriteriaControlUI
            reportCriteriaControlFilterArgumentEdit.GridLayoutXML = rpt.GridLayoutXML()
            reportCriteriaControlFilterArgumentEdit.PivotGridLayoutXML = rpt.PivotGridLayoutXML()
        End If


    End Sub

    ''' <summary>
    ''' Called after opening, after each save, and through IReportForm. The saved-criteria group is
    ''' hidden for ad hoc criteria. Otherwise its editors are loaded from LoadedReportCriteria, and
    ''' the group is enabled only for users allowed to edit that record.
    ''' </summary>
    Public Sub RecordStateRefresh() Implements IReportForm.RecordStateRefresh

        'Show and load the Group control containing the Record ID's if the Report Control has been loaded from criteria 

        Me.GrpSavedCriteria.Visible = False

        If ReportCriteriaControlUI.IsLoadedFromCriteria Then
            Me.GrpSavedCriteria.Visible = True

            'Load the combo boxes
            LoadCriteriaListControlsIfNecessary()
            ' Save overwrites the existing record, so it requires edit rights. Save As opens the
            ' edit form for a new record and stays enabled.
            Me.bbiSave.Enabled = ReportCriteriaControlUI.LoadedReportCriteria.IsCurrentUserAllowedToEdit()
            Me.bbiSaveAs.Enabled = True

            With ReportCriteriaControlUI.LoadedReportCriteria

                'Load the report detail and criteria records
                Me.CriteriaName = .CriteriaName
                Me.CriteriaDescription = .CriteriaDescription

                'Load the screen values with the saved criteria ID's
                Me.SavedCriteriaAppUserID = .AppUserId
                Me.SavedCriteriaAppUserGroupID = .AppUserGroupId
                Me.SavedCriteriaAppUserOwnerID = .AppUserOwnerId
                Me.Locked = .Locked

                'Set Enabled property for the Combo Boxes
                Me.GrpSavedCriteria.Enabled = .IsCurrentUserAllowedToEdit
            End With
            ' Sending the group to the back of the z-order affects how WinForms docks it relative
            ' to its sibling controls.
            Me.GrpSavedCriteria.SendToBack()
        End If
    End Sub
    ''' <summary>
    ''' load the combo boxes: cmbAppUserID, cmbAppUserGroupID and cmbAppUserOwnerID
    ''' </summary>
    ''' <remarks></remarks>

    Private Sub LoadCriteriaListControlsIfNecessary()
        If HaveCriteriaListControlsBeenLoaded Then Exit Sub
        LoadCriteriaListControls()
    End Sub

    ''' <summary>
    ''' Each combo is loaded with the Blank add-item option and then reset to 0. RecordStateRefresh
    ''' sets the real IDs afterwards.
    ''' </summary>
    Private Sub LoadCriteriaListControls()

        'Load the User combo box (You can change to AppUserOwnerIdLoad)
        ControlLoadsModule.CmbAppUserIdLoad(mSysArgs, CmbAppUserID, Constants.addItemIndex.Blank, Now())
        SavedCriteriaAppUserID = 0

        'Load the User Owner combo box (You can change to AppUserOwnerIdLoad)
        ControlLoadsModule.CmbAppUserIdLoad(mSysArgs, CmbAppUserOwnerID, Constants.addItemIndex.Blank, Now())
        SavedCriteriaAppUserOwnerID = 0

        'Load the User Group combo box
        ControlLoadsModule.CmbAppUserGroupIdLoad(mSysArgs, CmbAppUserGroupID, Constants.addItemIndex.Blank, Now())
        SavedCriteriaAppUserGroupID = 0

        HaveCriteriaListControlsBeenLoaded = True

    End Sub
    ''' <summary>
    ''' Wraps the combo's EditValue. The getter converts the object to Integer, so an EditValue of
    ''' Nothing reads as 0.
    ''' </summary>
    Public Property SavedCriteriaAppUserID As Integer
        Get
            Return CmbAppUserID.EditValue
        End Get
        Set(ByVal Value As Integer)
            CmbAppUserID.EditValue = Value
        End Set
    End Property

    Public Property SavedCriteriaAppUserGroupID As Integer
        Get
            Return CmbAppUserGroupID.EditValue
        End Get
        Set(ByVal Value As Integer)
            CmbAppUserGroupID.EditValue = Value
        End Set
    End Property

    Public Property SavedCriteriaAppUserOwnerID As Integer
        Get
            Return CmbAppUserOwnerID.EditValue
        End Get
        Set(ByVal Value As Integer)
            CmbAppUserOwnerID.EditValue = Value
        End Set
    End Property

    ''' <summary>
    ''' Name, description and the lock flag are held only in the form's editors. These properties
    ''' are how loading and saving exchange them.
    ''' </summary>
    Private Property CriteriaName As String
        Get
            Return TxtCriteriaName.Text
        End Get
        Set(ByVal Value As String)
            TxtCriteriaName.Text = Value
        End Set
    End Property

    Private Property CriteriaDescription As String
        Get
            Return TxtCriteriaDescription.Text
        End Get
        Set(ByVal Value As String)
            TxtCriteriaDescription.Text = Value
        End Set
    End Property

    Private Property Locked As Boolean
        Get
            Return chkLocked.Checked
        End Get
        Set(ByVal Value As Boolean)
            chkLocked.Checked = Value
        End Set
    End Property
#End Region

    Private Sub BtnAnalyze_Click(sender As Object, e As EventArgs) Handles BtnAnalyze.Click
        Me.BtnAnalyze.ShowDropDown()
    End Sub

    ''' <summary>
    ''' Detaches the analysis and schedule menu handlers, then closes the criteria control. It calls
    ''' ReportCriteriaControlUI directly, so it relies on an OpenForm call having set it.
    ''' </summary>
    Private Sub ReportForm_FormClosed(sender As Object, e As FormClosedEventArgs) Handles MyBase.FormClosed
        RemoveAnalyzeMenuHandlers()
        PopupMenuScheduleClear()
        ReportCriteriaControlUI.Close()

    End Sub

    Private Sub DropDownButtonSchedule_Click(sender As Object, e As EventArgs) Handles DropDownButtonSchedule.Click
        Me.DropDownButtonSchedule.ShowDropDown()
    End Sub

#Region "Subscriptions"

    ''' <summary>
    ''' ClearLinks removes the menu's links. Each tracked item is then unhooked and removed from
    ''' BarManager1, so repeated popups do not pile up items or handlers. The list is replaced
    ''' rather than cleared.
    ''' </summary>
    Private Sub PopupMenuScheduleClear()
        Me.PopupMenuSchedule.ClearLinks()
        For Each bi In Me._PopupMenuScheduleBarButtonItems
            RemoveHandler bi.ItemClick, AddressOf PopupMenuScheduleBarItem_ItemClick
            Me.BarManager1.Items.Remove(bi)
        Next
        Me._PopupMenuScheduleBarButtonItems = New List(Of BarButtonItem)
    End Sub

    Private Sub PopupMenuScheduleBarItem_ItemClick(sender As Object, e As ItemClickEventArgs)
        Try
            ' Tag holds the ID as a string, set in PopupMenuScheduleAddBarItem, and it is
            ' converted to Integer when passed here.
            SubscriptionEditRecordShow(e.Item.Tag)
        Catch ex As Exception
            mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & System.Reflection.MethodBase.GetCurrentMethod().Name, ex)
        End Try
    End Sub
    ''' <summary>
    ''' ID -1 opens the wizard with this report preselected. ID 0 opens an advanced edit form with
    ''' this report's control ID as a default. Any other ID reuses an open SubscriptionEdit for that
    ''' ID or opens a new one.
    ''' </summary>
    Private Sub SubscriptionEditRecordShow(ByVal subscriptionId As Integer)

        If subscriptionId = -1 Then 'Its the <New Subscription> item
            Dim frmWizard As New SubscriptionWizard(mSysArgs)
            frmWizard.OpenForm()
            frmWizard.PreSelectReport(Me.ReportCriteriaControlUI)
            Exit Sub
        End If
        Dim frmBase As Form
        Dim frm As SubscriptionEdit
        Dim defaults As List(Of DefaultValue)

        Try
            defaults = New List(Of DefaultValue)
            defaults.Add(New DefaultValue("ReportCriteriaControlID", Me.ReportCriteriaControlUI.ReportCriteriaControlID))
            If subscriptionId = 0 Then 'Its the <Advanced Edit> item
                frm = New SubscriptionEdit(mSysArgs)
                frm.OpenForm(subscriptionId, defaults)
                frm.UIHasErrors()
            Else
                ' Scans the open forms by the name "SubscriptionEdit". A matching form that is not
                ' disposed and has the same Id is restored if minimised and brought forward,
                ' instead of opening a duplicate.
                For Each frmBase In System.Windows.Forms.Application.OpenForms
                    If frmBase.Name = "SubscriptionEdit" AndAlso Not frmBase.IsDisposed Then
                        frm = frmBase
                        If CType(frm.Id, Integer) = subscriptionId Then
                            ' Already an instance of this form open
                            With frm
                                If .WindowState = FormWindowState.Minimized Then
                                    .WindowState = FormWindowState.Normal
                                End If
                                .Visible = True
                                .BringToFront()
                                Exit Sub
                            End With
                        End If
                    End If
                Next
                frm = New SubscriptionEdit(mSysArgs)
                frm.OpenForm(subscriptionId, defaults)
            End If
        Catch ex As Exception
            mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & System.Reflection.MethodBase.GetCurrentMethod().Name, ex)
        End Try
    End Sub

    Private Sub PopupMenuSchedule_BeforePopup(sender As Object, e As CancelEventArgs) Handles PopupMenuSchedule.BeforePopup
        Try
            ' Runs on every opening. It fetches this report's subscriptions using the server date,
            ' clears the menu, adds two fixed entries, then adds one entry per subscription.
            Dim subscriptions As List(Of Subscription) = New Subscription(mSysArgs).ListAsSubscriptionsByRadProcessID(ReportCriteriaControlUI.ReportCriteriaControlID, mSysArgs.GetServerDate())
            ' Example: with two subscriptions, the items get Ids 1 (wizard), 2 (advanced), 3 and
            ' 4, with tags "-1", "0" and each subscription's ID.
            Dim iCount As Integer = 1
            Dim szCaption As String
            PopupMenuScheduleClear()
            PopupMenuScheduleAddBarItem("< New Subscription (Wizard) >", -1, iCount)
            iCount += 1
            PopupMenuScheduleAddBarItem("< New Subscription (Advanced) >", 0, iCount)

            For Each subscription As Subscription In subscriptions
                iCount += 1
                With subscription
                    Dim dtLast As Date = subscription.GetLastRun
                    ' A last-run value equal to Constants.EmptyDateValue means no run is recorded,
                    ' so the caption shows only the unique description.
                    If dtLast = Constants.EmptyDateValue Then
                        szCaption = .UniqueDescription
                    Else
                        szCaption = .UniqueDescription & ": Last Run at " & dtLast.ToString("ddd dd MMM yy  hh:mm:ss tt")
                    End If
                    PopupMenuScheduleAddBarItem(szCaption, .ID, iCount)
                End With
            Next

        Catch ex As Exception
            mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & System.Reflection.MethodBase.GetCurrentMethod().Name, ex)
        End Try
    End Sub
    Private Sub PopupMenuScheduleAddBarItem(ByVal caption As String, ByVal id As Integer, ByVal index As Integer)
        Dim bi As New BarButtonItem()
        bi.Caption = caption
        bi.Id = index
        ' The name is built from the ID so that the link can be looked up again through
        ' BarManager1.Items(bi.Name) once the item has been added.
        bi.Name = "BarButtonItem" & id.ToString
        bi.Tag = id.ToString
        AddHandler bi.ItemClick, AddressOf PopupMenuScheduleBarItem_ItemClick
        Me.BarManager1.Items.Add(bi)
        Me._PopupMenuScheduleBarButtonItems.Add(bi)
        Me.PopupMenuSchedule.ItemLinks.Add(Me.BarManager1.Items(bi.Name))
    End Sub

#End Region

#Region "Collapse and Expand the Filter Area"
    ''' <summary>
    ''' Handler to detect the caption bar being clicked so the Filter Area can be collapsed or expanded.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub GrpSavedCriteria_MouseDown(sender As Object, e As MouseEventArgs) Handles GrpSavedCriteria.MouseDown

        Dim rect As Rectangle = New Rectangle(0, 0, Me.GrpSavedCriteria.Width, Me.FilterAreaCaptionHeight)
        ' Only clicks within the top FilterAreaCaptionHeight pixels of the group toggle it, 24 by
        ' default. Clicks lower in the group do nothing here.
        If e.Location.Y <= Me.FilterAreaCaptionHeight Then
            Me.ToggleFilterAreaCollapseState()
        End If
    End Sub

    ''' <summary>
    ''' Toggle the Filter Area between Collapsed and Normal heights
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub ToggleFilterAreaCollapseState()
        ' The collapsed state is derived from the group's height, not stored. The group counts as
        ' collapsed exactly when its height equals FilterAreaCaptionHeight.
        If Me.IsFilterAreaCollapsed Then ExpandFilterArea() Else CollapseFilterArea()
    End Sub

    ''' <summary>
    ''' Collapse the Filter Area so only the caption is visible
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub CollapseFilterArea()
        ' The current height is saved before shrinking so that ExpandFilterArea can restore it.
        ' LastFilterAreaCaptionHeight therefore holds the expanded height.
        LastFilterAreaCaptionHeight = GrpSavedCriteria.Height
        GrpSavedCriteria.Height = FilterAreaCaptionHeight
        GrpSavedCriteria.CaptionImage = My.Resources.bullet_arrow_down
    End Sub

    ''' <summary>
    ''' Expand the Filter Area to the Normal Height
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub ExpandFilterArea()
        ' Restores the height saved by the last collapse or set by SetFilterAreaNormalHeight, then
        ' switches the caption image to the up arrow.
        GrpSavedCriteria.Height = LastFilterAreaCaptionHeight
        GrpSavedCriteria.CaptionImage = My.Resources.bullet_arrow_up

    End Sub

    ''' <summary>
    ''' TRUE if the FilterArea is Collapsed
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property IsFilterAreaCollapsed As Boolean
        Get
            Return GrpSavedCriteria.Height = FilterAreaCaptionHeight
        End Get
    End Property

    ''' <summary>
    ''' Both properties default to 24. Expanding before any collapse or SetFilterAreaNormalHeight
    ''' call therefore leaves the group 24 pixels tall, which still reads as collapsed.
    ''' </summary>
    Private Property FilterAreaCaptionHeight As Integer = 24
    Private Property LastFilterAreaCaptionHeight As Integer = 24

    ''' <summary>
    ''' Call to set The Height of the Collapsed Filter Area Caption
    ''' </summary>
    ''' <param name="height"></param>
    ''' <param name="applyNow"> Collapse Criteria Group if currently Expanded  </param>
    ''' <remarks></remarks>
    Public Sub SetFilterAreaCollapsedHeight(ByVal height As Integer, ByVal applyNow As Boolean)
        ' The collapsed state is read before the caption height changes, because
        ' IsFilterAreaCollapsed compares against it. With applyNow, a collapsed group is resized
        ' to the new height, and an expanded one is collapsed, which saves its current height for
        ' later expansion.
        Dim wasCollapsed As Boolean = Me.IsFilterAreaCollapsed
        Me.FilterAreaCaptionHeight = height
        If applyNow AndAlso wasCollapsed Then
            GrpSavedCriteria.Height = height
        ElseIf applyNow Then
            CollapseFilterArea()
        End If
    End Sub

    ''' <summary>
    ''' Call to set the Normal Height of the Filter Area
    ''' </summary>
    ''' <param name="height"></param>
    ''' <param name="applyNow">  Expand Criteria Group if currently collapsed </param>
    ''' <remarks></remarks>
    Public Sub SetFilterAreaNormalHeight(ByVal height As Integer, ByVal applyNow As Boolean)
        ' Stores the height that ExpandFilterArea restores. With applyNow False it takes effect at
        ' the next expansion, unless a CollapseFilterArea call first replaces it with the height
        ' at that moment.
        Me.LastFilterAreaCaptionHeight = height
        If applyNow Then
            ExpandFilterArea()
        End If
    End Sub
#End Region

#Region "Methods"
    ''' <summary>
    ''' Delegates to the criteria control, and returns a Failed result instead of throwing when no
    ''' control is set. Unlike OpenFormCommon, it does not call RecordStateRefresh afterwards.
    ''' </summary>
    Public Function LoadCriteriaByID(ByVal reportCriteriaControlFilterArgumentID As Guid) As IMethodResult Implements IReportForm.LoadCriteriaByID
        If Me.ReportCriteriaControlUI IsNot Nothing Then
            Return Me.ReportCriteriaControlUI.LoadCriteriaByID(reportCriteriaControlFilterArgumentID)
        End If
        Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Failed, "ReportCriteriaControlUI not set.")
    End Function
#End Region

End Class
