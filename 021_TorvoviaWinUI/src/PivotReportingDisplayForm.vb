' Hosts a pivot template display control and opens it either from a saved template id or as report
' output built from a report criteria control or a supplied data source. When report mode uses a
' criteria control, the form stores that control and its arguments in private properties and
' installs a RefreshDataMethod delegate that reads them, so later refreshes re-run the same query.
' Dirty state comes from the control's layout events: changes set it and put "*" before the title,
' while saves, restores and every open clear it. Closing asks the user to save a dirty layout and
' may cancel the close. Each opener calls Show first, sets CommandTimeout before Init, opens or
' loads the data, and calls DirtyReset last.
Imports Torvovia.Core

Partial Public Class PivotReportingDisplayForm
    Inherits BaseForms.BaseForm

#Region " --- Initialisation - Common ---"

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' Only this constructor sets mSysArgs, which Init and the error display in FormClosing need.
    ''' </summary>
    Public Sub New(ByVal sysArgs As Interfaces.ISystemArguments)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        NewCommon(sysArgs)
    End Sub

    ''' <summary>
    ''' Copied to the control by both report-mode openers, so set it before calling them.
    ''' </summary>
    Public Property ReportFiltersDescription As String

    ''' <summary>
    ''' Only OpenFormInReportModeWithRefresh copies this to the control.
    ''' </summary>
    Public Property PrinterName As String = String.Empty

    ' ReSharper disable once VirtualMemberNeverOverridden.Global
    Protected Overridable Sub NewCommon(ByVal sysArgs As Interfaces.ISystemArguments)

        mSysArgs = sysArgs
        ' Registers the form in the shared Forms collection; FormClosed removes it.
        Forms.Add(Me)

    End Sub

#End Region

#Region " --- Open Form - Common ---"

    ' ReSharper disable once VirtualMemberNeverOverridden.Global
    Overloads Overridable Sub OpenForm(ByVal templateId As Integer)
        ' Delegates to the overload below with an empty exclusion list.
        Me.OpenForm(templateId, New List(Of String))
    End Sub

    ' ReSharper disable once VirtualMemberNeverOverridden.Global
    Overloads Overridable Sub OpenForm(ByVal templateId As Integer, ByVal linqExcludeFieldNames As List(Of String))

      Show()

      If PivotReport.FormIcon IsNot Nothing Then
          Icon = PivotReport.FormIcon
      End If

      With TemplateDisplayControl
        ' The timeout is set before Init and OpenRecord so the template load runs with it.
        .CommandTimeout = PivotReport.CommandTimeoutDefault
        .Init(mSysArgs)
        .OpenRecord(templateId)
        ' set form title to the template grid title
        Text = .GridTitleName
      End With

      ' The act of initializing the report template has caused the IsDirty flag to be set
      ' We want it to be false when loading
      DirtyReset()

    End Sub

#End Region

#Region " --- Close Form - Common ---"

    Private Sub PivotReportingDisplayForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
      ' Clearing the stored arguments, the criteria control and the control's delegate drops the
      ' references the refresh closures held once the form is gone.
      RefreshData_CreateReportDataSourceArgs = Nothing
      RefreshData_ReportCriteriaControlUI = Nothing
      If TemplateDisplayControl IsNot Nothing Then
        TemplateDisplayControl.RefreshDataMethod = Nothing
      End If
      Forms.Remove(Me)
      MetricsRecorder = Nothing
    End Sub

    Protected Overridable Sub PivotReportingDisplayForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
      Try

        If IsDirty Then
          ' ask user if they want to save changes
          Dim result = MessageBoxShow("Do you want to save changes to your layout?", "Save Changes?",
                                      MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
          Select Case result
            Case DialogResult.Yes
              ' _ParentControl is set only when report mode was opened from an extended criteria
              ' control.
              If TypeOf _ParentControl Is IReportCriteriaControl Then
                Dim reportCriteriaControl As IReportCriteriaControl = _ParentControl
                ' Saved criteria that the current user may not edit cannot be overwritten, so Yes
                ' opens Save As and keeps the form open instead of closing.
                If reportCriteriaControl.IsLoadedFromCriteria AndAlso Not reportCriteriaControl.LoadedReportCriteria.IsCurrentUserAllowedToEdit() Then
                  TemplateDisplayControl.SavelayoutAs()
                  e.Cancel = True
                  Exit Sub
                End If
              End If
              ' A failed save leaves the form open so the layout is not lost.
              If TemplateDisplayControl.SaveLayout() Then
                ' Layout saved successfully - OK to close the form
              Else
                ' Layout did not successfully save - cancel the form closure
                e.Cancel = True
              End If
            Case DialogResult.No
              ' continue without saving
            Case DialogResult.Cancel
              ' set value to cancel closure of the form
              e.Cancel = True
          End Select
        End If

        ' The grid is closed only when no branch above cancelled the close.
        If Not e.Cancel Then
          ' Close the Grid Control
          TemplateDisplayControl.Close()
        End If

      Catch ex As Exception
        ' Any exception is reported, and whatever e.Cancel already held decides whether the form
        ' closes.
        mSysArgs.ShowErr(Me, ex)
      End Try
    End Sub

#End Region

#Region "--- Template Manipulations - Common ----"

    Private Sub TemplateDisplayControl_AfterSaveReportCriteriaArgument(ByVal sender As Object) Handles TemplateDisplayControl.AfterSaveReportCriteriaArgument
      DirtyReset()
    End Sub

    Protected Overridable Sub TemplateDisplayControl_AfterSaveTemplate(ByVal sender As Object, e As SaveTemplateArgs) Handles TemplateDisplayControl.AfterSaveTemplate
      ' Once template has saved - update the form title based on current template
      Text = e.BusinessObject.Title
      DirtyReset()
    End Sub

    Protected Overridable Sub TemplateDisplayControl_LayoutChanged(sender As Object, e As LayoutChangedEventArgs) Handles TemplateDisplayControl.LayoutChanged
      DirtyChanged()
    End Sub

    Private Sub TemplateDisplayControl_LayoutRestored(sender As Object, e As LayoutChangedEventArgs) Handles TemplateDisplayControl.LayoutRestored
      DirtyReset()
    End Sub

    ''' <summary>
    ''' Because columnData is passed ByRef, a Linq criteria control can rewrite column names before
    ''' the field list uses them; other controls leave the table unchanged.
    ''' </summary>
    Private Sub TemplateDisplayControl_FieldListLoaded(ByRef columnData As DataTable) Handles TemplateDisplayControl.FieldListLoaded
      If TypeOf RefreshData_ReportCriteriaControlUI Is IReportCriteriaControlLinq Then
        DirectCast(RefreshData_ReportCriteriaControlUI, IReportCriteriaControlLinq).SanitiseColumnNames(columnData)
      End If
    End Sub

    ''' <summary>
    ''' "Sales" becomes "*Sales"; a second call adds no second star.
    ''' </summary>
    Protected Overridable Sub DirtyChanged()
      mIsDirty = True
      If Not Text.StartsWith("*") Then
        Text = "*" + Text
      End If
    End Sub

    ''' <summary>
    ''' "*Sales" becomes "Sales"; only one leading star is removed.
    ''' </summary>
    Protected Overridable Sub DirtyReset()
      mIsDirty = False
      If Text.StartsWith("*") Then
        Text = Text.Substring(1, Text.Length - 1)
      End If
    End Sub

    Public ReadOnly Property IsDirty As Boolean
      Get
        ' A read-only control always reports clean, so FormClosing never prompts for it.
        If TemplateDisplayControl.ReadOnly Then
          Return False
        Else
          Return mIsDirty
        End If
      End Get
    End Property

    Private _ParentControl As Object


#End Region

#Region " --- Open form in report mode --- "

    Private mIsDirty As Boolean

    ''' <summary>
    ''' The refresh lambdas read these properties when they run, not when they are created, so they
    ''' always use the current stored values.
    ''' </summary>
    Private Property RefreshData_ReportGenerationMethod As IReportCriteriaControl.ReportGenerationMethodIndex
    Private Property RefreshData_CreateReportDataSourceArgs As Interfaces.IFilterArguments
    Private Property RefreshData_ReportCriteriaControlUI As IReportCriteriaControl
    Private Property RefreshData_LoadWorkerArgs As PivotReporting.PivotLoadDataWorkerArgs

    ''' <summary>
    ''' As an Async Sub it returns to the caller at its first Await, so the form is visible while
    ''' the data loads and the caller cannot await completion.
    ''' </summary>
    Public Async Sub OpenFormInReportModeWithRefresh(reportCriteriaCtrl As IReportCriteriaControl,
                                                     displayType As PivotReportingTemplate.DisplayTypeIndex,
                                                     dataSourceGetMethod As IReportCriteriaControlExtended.DataSourceGetMethodIndex)

      Show()
      If PivotReport.FormIcon IsNot Nothing Then
        Icon = PivotReport.FormIcon
      End If

      RefreshData_ReportCriteriaControlUI = reportCriteriaCtrl
      RefreshData_ReportGenerationMethod = reportCriteriaCtrl.ReportGenerationMethod
      RefreshData_CreateReportDataSourceArgs = reportCriteriaCtrl.GetReportArguments

      ' Linq reports build their source through the Linq interface; every other method passes the
      ' generation method on to CreateReportDataSource.
      If RefreshData_ReportGenerationMethod = IReportCriteriaControl.ReportGenerationMethodIndex.PivotReport_Linq Then
        TemplateDisplayControl.RefreshDataMethod = Function() DirectCast(RefreshData_ReportCriteriaControlUI, IReportCriteriaControlLinq).CreateLinqReportDataSource(RefreshData_CreateReportDataSourceArgs)
      Else
        TemplateDisplayControl.RefreshDataMethod = Function() RefreshData_ReportCriteriaControlUI.CreateReportDataSource(RefreshData_ReportGenerationMethod, RefreshData_CreateReportDataSourceArgs)
      End If

      If Util.ReportCriteriaControlObjectIsExtended(reportCriteriaCtrl) Then
        _ParentControl = reportCriteriaCtrl
        ' Cast as Extended type to access properties defined in base class
        Dim reportCriteriaCtrlEx As IReportCriteriaControlExtended = reportCriteriaCtrl
        ' A supplied SQL string replaces the delegate chosen above with one that runs that SQL
        ' through the control.
        If dataSourceGetMethod = IReportCriteriaControlExtended.DataSourceGetMethodIndex.SQLStringSupplied Then
          Me.RefreshData_LoadWorkerArgs = New PivotReporting.PivotLoadDataWorkerArgs()
          Me.RefreshData_LoadWorkerArgs.SqlQuery = reportCriteriaCtrlEx.GetSqlQueryString
          ' It is crucial that the Worker Args
          ' always reflect whether the report is using custom Linq or standard SQL
          Me.RefreshData_LoadWorkerArgs.IsCustomQuery = reportCriteriaCtrlEx.IsCustomQuery
          TemplateDisplayControl.RefreshDataMethod = Function() TemplateDisplayControl.GetDataSourceFromSql(RefreshData_LoadWorkerArgs)
        End If

        Text = reportCriteriaCtrl.ReportTitle

        With TemplateDisplayControl
          .CommandTimeout = PivotReport.CommandTimeoutDefault
          .Init(mSysArgs)
          .ReportFiltersDescription = ReportFiltersDescription
          .PrinterName = PrinterName

          ' Users who may not edit saved criteria get a read-only layout that can still be saved
          ' under a new name.
          If reportCriteriaCtrl.IsLoadedFromCriteria Then
            .ReadOnlyWithSaveAs = Not reportCriteriaCtrl.LoadedReportCriteria.IsCurrentUserAllowedToEdit
          End If
          Await .OpenRecord(reportCriteriaCtrl, displayType)
        End With

        ' Only the SQL path loads data explicitly after OpenRecord; the other extended paths leave
        ' loading to OpenRecord and later refreshes.
        If dataSourceGetMethod = IReportCriteriaControlExtended.DataSourceGetMethodIndex.SQLStringSupplied Then
          Await TemplateDisplayControl.RefreshDataAsync(Nothing)
        End If
      Else
        With TemplateDisplayControl
          ' Load the data from UI
          .CommandTimeout = PivotReport.CommandTimeoutDefault
          ' Report display
          .Init(mSysArgs)
          ' Init runs both before and after switching to the display type and display-only mode;
          ' keep this order when changing the setup.
          .SetDisplayType(displayType)
          .SetDisplayOnlyMode()
          .Init(mSysArgs)
          .ReportFiltersDescription = ReportFiltersDescription
          .PrinterName = PrinterName
          ' set form title to the template grid title
          .GridTitleName = reportCriteriaCtrl.ReportTitle
          Text = .GridTitleName
          ' Runs the RefreshDataMethod installed above to fill the grid.
          Await .RefreshDataAsync(Nothing)
        End With
      End If


      ' Reset last because the loading steps above can raise LayoutChanged and mark the form
      ' dirty.
      DirtyReset()

    End Sub

    Public Async Sub OpenFormInReportMode(sender As Object, title As String, dataSource As Object, displayType As PivotReportingTemplate.DisplayTypeIndex)

      Show()

      If PivotReport.FormIcon IsNot Nothing Then
          Icon = PivotReport.FormIcon
      End If

      ' Data here is supplied once, so no refresh delegate is kept and a later refresh has no
      ' query to re-run.
      TemplateDisplayControl.RefreshDataMethod = Nothing
      
      If Util.ReportCriteriaControlObjectIsExtended(sender) Then
        _ParentControl = sender
        ' cast sender as report criteria control to set title
        Dim reportCriteriaCtrl As IReportCriteriaControl = sender
        Text = reportCriteriaCtrl.ReportTitle
        With TemplateDisplayControl
          .CommandTimeout = PivotReport.CommandTimeoutDefault
          .Init(mSysArgs)
          .ReportFiltersDescription = ReportFiltersDescription
          ' The extended sender loads its own data through OpenRecord, so dataSource is not used
          ' on this path.
          Await .OpenRecord(sender, displayType)
        End With
      Else

        With TemplateDisplayControl
          ' Load the data from UI
          .CommandTimeout = PivotReport.CommandTimeoutDefault
          ' Report display
          .Init(mSysArgs)
          .SetDisplayType(displayType)
          .SetDisplayOnlyMode()
          .Init(mSysArgs)
          .ReportFiltersDescription = ReportFiltersDescription
          ' The non-extended path displays the given dataSource directly under the supplied title.
          .SetDataSource(dataSource)
          .GridTitleName = title
          Text = .GridTitleName
        End With
      End If

      DirtyReset()

    End Sub

#End Region

End Class
