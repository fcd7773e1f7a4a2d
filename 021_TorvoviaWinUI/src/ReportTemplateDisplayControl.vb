' Hosts one report template view that shows its data either in a pivot grid with an optional chart
' or in a plain grid, and loads, refreshes, prints, exports and saves the layout of whichever one
' is active. A template is opened either by id through a PivotReportingTemplate business object or
' from a report criteria control. For the by-id path, LinqArgumentsRefresh picks either a LINQ
' server-mode source or a SQL query as the refresh delegate. RefreshDataAsync runs that delegate
' on a worker thread, and SetDataSource marshals the result back to the UI thread, after which the
' template's stored layout is restored once. Saving writes the active control's layout and the
' comments text either into the business object or back through the criteria control's ReportForm.
' Init or SetSysArgs must supply the system arguments first, because errors, registry lookups and
' translation all go through them.
Imports System.ComponentModel
Imports DevExpress.Data.Linq
Imports DevExpress.Data.Linq.Helpers
Imports DevExpress.Utils.Menu
Imports DevExpress.XtraBars
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraPivotGrid
Imports DevExpress.XtraPrinting
Imports Microsoft.Practices.EnterpriseLibrary.Data
Imports Microsoft.Practices.EnterpriseLibrary.Data.Sql
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports Torvovia.WinUI.Controls
Imports Torvovia.WinUI.PivotReporting


''' <summary>
''' The two child displays share this control's bar manager, filter container and grid container
''' through IHostGridViewControls. Only one child is visible and active at a time, chosen by
''' SetDisplayType.
''' </summary>
<System.ComponentModel.ToolboxItem(True)>
Public Class ReportTemplateDisplayControl : Implements IHostGridViewControls : Implements System.ComponentModel.ISupportInitialize

#Region "Events"
    <Obsolete("This event is now obsolete, set the global handler in Torvovia.Core.Reporting.Pivot.Util.CustomRequestDataHandler")>
    Public Event RequestData(ByVal sender As Object, ByVal e As RequestDataArgs)
    ''' <summary>
    ''' Raised when either child control reports a layout change, when the comments text changes,
    ''' and when a layout string is applied through the public RestoreLayout.
    ''' </summary>
    Public Event LayoutChanged(ByVal sender As Object, ByVal e As LayoutChangedEventArgs)
    ''' <summary>
    ''' Raised instead of LayoutChanged when the template's own stored layout is applied, either by
    ''' the private RestoreLayout or by the SQL worker's completion handler.
    ''' </summary>
    Public Event LayoutRestored(ByVal sender As Object, ByVal e As LayoutChangedEventArgs)
    ''' <summary>
    ''' Handlers get the template object that is about to be saved and can set Cancel to stop the
    ''' save. SaveLayout then puts the previous business object back.
    ''' </summary>
    Public Event BeforeSaveTemplate(ByVal sender As Object, ByVal e As SaveTemplateArgs)
    Public Event AfterSaveTemplate(ByVal sender As Object, ByVal e As SaveTemplateArgs)
    Public Event AfterSaveReportCriteriaArgument(ByVal sender As Object)
    ''' <summary>
    ''' The table is passed ByRef through this event and through the pivot control's event, so a
    ''' subscriber that assigns a new table hands it back to the pivot control.
    ''' </summary>
    Public Event FieldListLoaded(ByRef columnData As System.Data.DataTable)
#End Region

    ''' <summary>
    ''' File dialog filter strings in the "description|patterns" form, with patterns separated by
    ''' semicolons.
    ''' </summary>
    Private Const EXPORT_FORMAT_IMAGE As String = "Image|*.bmp;*.gif;*.png;*.jpg;*.jpeg"
    Private Const EXPORT_FORMAT_PDF As String = "PDF Format (*.pdf)|*.pdf"
    Private Const EXPORT_FORMAT_EXCEL As String = "Excel (*.xls)|*.xls"

    Sub New()

        ' This call is required by the Windows Forms Designer.
        Me.InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.CommentsPanel.CaptionImage = Me.BciShowComments.Glyph
    End Sub


    ''' <summary>
    ''' Lighter than Init: it updates the arguments and the LINQ permission but keeps the current
    ''' business object and does no translation walk.
    ''' </summary>
    Public Sub SetSysArgs(ByVal sysArgs As ISystemArguments)
        Me.mSysArgs = sysArgs
        Me.mPivotChartControl.SysArgs = sysArgs
        Me.mGridControl.SysArgs = sysArgs
        ' LinqDisabled is read only at this moment, so it must be set before SetSysArgs or Init
        ' for it to affect CanUseLinqAsSource. LinqArgumentsRefresh also checks LinqDisabled
        ' again.
        CanUseLinqAsSource = (New AppRegistry(sysArgs).UseLinqAsSource And Not LinqDisabled)
    End Sub

    ''' <summary>
    ''' Child controls are configured on Load, not in the constructor, so Init may run first and its
    ''' system arguments are then copied into the grid control.
    ''' </summary>
    Private Sub ReportTemplateDisplayControl_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.InitCustomControls()
    End Sub

    Private WithEvents mPivotChartControl As CustomPivotWithChartControl = New CustomPivotWithChartControl
    Private WithEvents mGridControl As CustomGridControl = New CustomGridControl
    ''' <summary>
    ''' Assigning Nothing to an enum gives its zero value, so the control starts on whatever display
    ''' type has the value 0.
    ''' </summary>
    Private mDisplayType As PivotReportingTemplate.DisplayTypeIndex = Nothing
    Private mSysArgs As ISystemArguments
    Private mActiveControl As IDisplayGrid
    ''' <summary>
    ''' True between BeginInit and EndInit. While set, assigning DisplayType only stores the value,
    ''' and the comment and property-grid check items ignore their own changes.
    ''' </summary>
    Private mInitializing As Boolean
    Private mBusinessObject As PivotReportingTemplate
    Private mAllowPropertyGridEdit As Boolean = False

    Private mAutoPopulateFields As Boolean = True
    Private mShowComments As Boolean = True
    Private mAllEditComments As Boolean = True
    Private mCommandTimeout As Integer = 0
    Public LinqDisabled As Boolean

#Region "XXXX"

    ''' <summary>
    ''' Both children start hidden with no active control. SetDisplayType later makes exactly one of
    ''' them visible and active.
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
            ' The summary format reaches the grid only here. Setting GridSummaryDisplayFormat
            ' after Load stores the value without passing it to the grid control.
            .GridSummaryDisplayFormat = Me.mGridSummaryDisplayFormat
        End With

    End Sub

    Private mGridSummaryDisplayFormat As Torvovia.Interfaces.Constants.GridSummaryDisplayFormatIndex
    <DefaultValue(0)>
    Public Property GridSummaryDisplayFormat() As Torvovia.Interfaces.Constants.GridSummaryDisplayFormatIndex
        Get
            Return Me.mGridSummaryDisplayFormat
        End Get
        Set(ByVal value As Torvovia.Interfaces.Constants.GridSummaryDisplayFormatIndex)
            Me.mGridSummaryDisplayFormat = value
        End Set
    End Property

    ''' <summary>
    ''' Must run before OpenRecord, ValidateRecord or any save, because they all use BusinessObject
    ''' and mSysArgs.
    ''' </summary>
    Public Sub Init(ByVal sysArgs As ISystemArguments)
        Me.mSysArgs = sysArgs

        ' A fresh template object replaces any template that was already opened, so its Id is 0
        ' until OpenRecord loads one.
        Me.mBusinessObject = New PivotReportingTemplate(mSysArgs)
        Me.mPivotChartControl.SysArgs = sysArgs
        Me.mGridControl.SysArgs = sysArgs

        CanUseLinqAsSource = (New AppRegistry(sysArgs).UseLinqAsSource And Not LinqDisabled)

        ' When translation is on, the bar manager's items are walked so their captions can be
        ' translated.
        If sysArgs.CoreApp.Translator.Enabled Then
            Me.WalkObject(BarManager1)
        End If
    End Sub

    ''' <summary>
    ''' Runs on a worker thread from RefreshDataAsync. Any exception from the refresh delegate is
    ''' reported through ShowErrorMessage and becomes a Nothing result, so the caller then clears
    ''' the display rather than failing.
    ''' </summary>
    Public Function RefreshDataErrorCatcher() As Object
        Try
            Return RefreshDataMethod.Invoke
        Catch ex As Exception
            Call New ShowErrorMessageDelegate(AddressOf ShowErrorMessage).Invoke(ex.Message)
            Return Nothing
        End Try
    End Function

    Private mShowRefreshDataButton As Boolean = True
    <DefaultValue(True)>
    Public Property ShowRefreshDataButton() As Boolean
        Get
            Return Me.mShowRefreshDataButton
        End Get
        Set(ByVal value As Boolean)
            Me.mShowRefreshDataButton = value
        End Set
    End Property

    ''' <summary>
    ''' Setting the delegate also sets the refresh button: it is hidden when the delegate is
    ''' Nothing, and otherwise shown only if ShowRefreshDataButton is True. Changing
    ''' ShowRefreshDataButton later does not update the button until the delegate is assigned again.
    ''' </summary>
    Public Property RefreshDataMethod As Func(Of Object)
        Get
            Return Me.mRefreshDataMethod
        End Get
        Set(ByVal value As Func(Of Object))
            Me.mRefreshDataMethod = value
            If value Is Nothing Then
                Me.BbiRefreshData.Visibility = BarItemVisibility.Never
            Else
                If Me.ShowRefreshDataButton Then
                    Me.BbiRefreshData.Visibility = BarItemVisibility.Always
                Else
                    Me.BbiRefreshData.Visibility = BarItemVisibility.Never
                End If
            End If
        End Set
    End Property
    Private mRefreshDataMethod As Func(Of Object)

    ''' <summary>
    ''' Picks the layout string of the child that the current display type uses. A display type
    ''' outside the three handled ones gives an empty string, and callers treat that as "nothing to
    ''' restore".
    ''' </summary>
    Public Function GetLayoutXml() As String
        Select Case Me.DisplayType
            Case PivotReportingTemplate.DisplayTypeIndex.PivotGrid, PivotReportingTemplate.DisplayTypeIndex.PivotGridWithChart
                Return Me.PivotGridLayoutXML
            Case PivotReportingTemplate.DisplayTypeIndex.ChartArea
                Return Me.GridLayoutXML
        End Select
        Return String.Empty
    End Function

    ''' <summary>
    ''' Final step of every RefreshDataAsync. It shows the data, applies the template's layout once
    ''' if that is pending, and re-arms the auto-refresh timer that the tick handler switched off.
    ''' </summary>
    Private Sub RefreshDataCallback(ByVal dataSource As Object)
        If Me.IsDisposed Then
            Exit Sub
        End If

        Try
            SetDataSource(dataSource)
            ' The flag is set by OpenRecord and by FieldListLoaded. The private RestoreLayout
            ' clears it, so the stored layout is applied after one refresh, not after every
            ' refresh.
            If Me.RestoreLayoutAfterFirstRefresh Then RestoreLayout()
            Me.AutoRefreshTimer.Enabled = Me.BciAutoRefresh.Checked
        Catch ex As Exception
            Call New ShowErrorMessageDelegate(AddressOf ShowErrorMessage).Invoke(ex.Message)
        End Try

        ' Runs whether or not SetDataSource failed, so the loading picture is always removed.
        HideLoadingImage()
    End Sub

    Public Delegate Sub ShowErrorMessageDelegate(ByVal err As String)

    Private Sub ShowErrorMessage(ByVal err As String)
        mSysArgs.ShowErr(Me, err)
    End Sub

    Private Sub RefreshPopupMenu_Popup(sender As Object, e As EventArgs) Handles RefreshPopupMenu.Popup
        Try
            Me.WalkObject(sender)
        Catch ex As Exception
            Me.MessageBoxShowErr(ex, Me)
        End Try
    End Sub

    ''' <summary>
    ''' The caption and timer follow the edit value. For example, 45 gives "Refresh Interval (45
    ''' sec)" and an interval of 45000 ms.
    ''' </summary>
    Private Sub BeiRefreshInterval_EditValueChanged(sender As Object, e As EventArgs) Handles BeiRefreshInterval.EditValueChanged
        Me.BeiRefreshInterval.Caption = "Refresh Interval (" + Me.RefreshIntervalSeconds.ToString + " sec)"
        Me.AutoRefreshTimer.Interval = Me.RefreshIntervalSeconds * 1000
    End Sub

    ''' <summary>
    ''' Falls back to 30 seconds while the editor has no value.
    ''' </summary>
    Private Property RefreshIntervalSeconds As Integer
        Get
            If Me.BeiRefreshInterval.EditValue Is Nothing Then
                Return 30
            Else
                Return CInt(Me.BeiRefreshInterval.EditValue)
            End If
        End Get
        Set(value As Integer)
            Me.BeiRefreshInterval.EditValue = value
        End Set
    End Property

    ''' <summary>
    ''' Unchecking stops further ticks. Checking starts the timer with the interval that was last
    ''' set from the editor.
    ''' </summary>
    Private Sub BciAutoRefresh_CheckedChanged(sender As Object, e As ItemClickEventArgs) Handles BciAutoRefresh.CheckedChanged
        Me.AutoRefreshTimer.Enabled = Me.BciAutoRefresh.Checked
    End Sub

#End Region

    ''' <summary>
    ''' The getter reports 0 whenever PivotReport.CommandTimeoutDefault is 0, whatever value was
    ''' stored, and returns the stored value otherwise.
    ''' </summary>
    <DefaultValue(0)>
    Public Property CommandTimeout() As Integer
        Get
            If PivotReport.CommandTimeoutDefault = 0 Then
                Return 0
            Else
                Return Me.mCommandTimeout
            End If
        End Get
        Set(ByVal value As Integer)
            mCommandTimeout = value
        End Set
    End Property

    ''' <summary>
    ''' Delegates entirely to PivotReport.IsQuerySafe, which sets errMsg.
    ''' </summary>
    Public Function IsQuerySafe(ByVal sqlQuery As String, ByRef errMsg As String) As Boolean
        Return PivotReport.IsQuerySafe(sqlQuery, errMsg)
    End Function

    ''' <summary>
    ''' Opening by id alone passes an empty exclusion list, which replaces any fields excluded
    ''' earlier.
    ''' </summary>
    Public Sub OpenRecord(ByVal templateId As Integer)

        OpenRecord(templateId, New List(Of String))

    End Sub

    ''' <summary>
    ''' The field names kept out of the dynamic LINQ class. OpenRecord replaces this list, and
    ''' ReOpen reuses it.
    ''' </summary>
    Private LinqExcludeFieldNames As New List(Of String)


    ''' <summary>
    ''' Clears the current data first, then opens the template again with the same LINQ field
    ''' exclusions as the previous open.
    ''' </summary>
    Public Sub ReOpen(ByVal id As Integer)

        ClearDataSource()
        OpenRecord(id, Me.LinqExcludeFieldNames)

    End Sub

    ''' <summary>
    ''' Chooses how later refreshes get data and stores that choice in RefreshDataMethod. The LINQ
    ''' server-mode path is considered only for the pivot display types. The chart-area display
    ''' type, and any pivot template that fails a LINQ condition, fall back to the SQL query path.
    ''' </summary>
    Private Sub LinqArgumentsRefresh()
        Me.LinqDsArgs = Nothing
        Select Case Me.mDisplayType
            Case PivotReportingTemplate.DisplayTypeIndex.PivotGrid, PivotReportingTemplate.DisplayTypeIndex.PivotGridWithChart
                ' All conditions are evaluated because VB And does not short-circuit. The ORDER BY
                ' test is a case-sensitive substring match on the stored query text.
                If Me.BusinessObject.UseLinqDataSource And Me.CanUseLinqAsSource And Not LinqDisabled And Not Me.BusinessObject.SqlQueryString.Contains("ORDER BY") Then
                    Me.LinqDsArgs = New LinqDataSourceArguments(Me.BusinessObject.GetConnectionString, Me.BusinessObject) With {.ExcludeFieldNames = Me.LinqExcludeFieldNames}
                    Me.BsiLinqText.Visibility = BarItemVisibility.Always
                Else
                    Me.BsiLinqText.Visibility = BarItemVisibility.Never
                End If

        End Select

        ' Clearing the delegate first also hides the refresh button until one of the branches
        ' below assigns a new delegate.
        Me.RefreshDataMethod = Nothing
        If Me.LinqDsArgs Is Nothing Then
            Dim sqlQuery As String = Me.BusinessObject.GetSqlQueryString()
            ' The worker arguments are built once here and cached, so every later refresh reruns
            ' the same query text and connection string until LinqArgumentsRefresh runs again.
            Me.CachedRefreshDataWorkerArgs = New PivotLoadDataWorkerArgs
            With Me.CachedRefreshDataWorkerArgs
                .SqlQuery = sqlQuery
                .IsCustomQuery = Me.BusinessObject.IsCustomQuery
                .ConnectionString = Me.BusinessObject.GetConnectionString
            End With
            ' The lambda reads the cached arguments field when it is invoked, not when it is
            ' created.
            Me.RefreshDataMethod = Function() GetDataSourceFromSql(Me.CachedRefreshDataWorkerArgs)

        Else
            Me.RefreshDataMethod = Function() CreateLinqReportDataSource(Me.LinqDsArgs)
        End If
    End Sub

    ''' <summary>
    ''' Builds a DevExpress server-mode source, so the pivot queries the database on demand instead
    ''' of loading all rows at once.
    ''' </summary>
    Private Shared Function CreateLinqReportDataSource(ByVal linqDsArgs As LinqDataSourceArguments) As Object
        Dim dataContext As System.Data.Linq.DataContext
        Dim dataTable As System.Data.Linq.ITable
        Dim inst As Object

        ' The dynamic LINQ class is generated from the template without the excluded fields. The
        ' instance is used only for its runtime type.
        inst = linqDsArgs.GetDynamicLinqClass(linqDsArgs.ExcludeFieldNames)

        dataContext = New Torvovia.Core.Dynamics.DynamicDBDataContext(linqDsArgs.SqlConnectionString)
        ' A fixed 360-second command timeout applies on this path, separate from the
        ' CommandTimeout property.
        dataContext.CommandTimeout = 360
        dataTable = dataContext.GetTable(inst.GetType)

        ' The table is cast to IQueryable(Of Object) so the filter helper can add the template's
        ' filter parameters before the server-mode source runs any query.
        Dim server As New DevExpress.Data.Linq.LinqServerModeSource With {.ElementType = inst.GetType, .QueryableSource = LinqFilterHelper(Of Object).CreateFilteredLinqQueryUsingFilterParameters(DirectCast(dataTable, IQueryable(Of Object)), linqDsArgs.FilterParameters)}
        Return server

    End Function


    ''' <summary>
    ''' Pending flag that tells RefreshDataCallback to apply the template's stored layout after the
    ''' next data load.
    ''' </summary>
    Private Property RestoreLayoutAfterFirstRefresh As Boolean = False
    Private LinqDsArgs As LinqDataSourceArguments
    Private CanUseLinqAsSource As Boolean
    Private CachedRefreshDataWorkerArgs As PivotLoadDataWorkerArgs
    Private _ParentControl As Object


    ''' <summary>
    ''' Returns the grid's layout only while the chart-area display type is active, and an empty
    ''' string otherwise. SaveUsingCriterialControl depends on this so that the inactive layout is
    ''' stored as empty.
    ''' </summary>
    Public ReadOnly Property GridLayoutXML() As String
        Get
            Select Case Me.DisplayType
                Case PivotReportingTemplate.DisplayTypeIndex.ChartArea
                    Return mGridControl.GetLayoutString()
            End Select
            Return String.Empty
        End Get
    End Property

    ''' <summary>
    ''' Returns the pivot's layout only while a pivot display type is active, and an empty string
    ''' otherwise.
    ''' </summary>
    Public ReadOnly Property PivotGridLayoutXML() As String
        Get
            Select Case Me.DisplayType
                Case PivotReportingTemplate.DisplayTypeIndex.PivotGrid, PivotReportingTemplate.DisplayTypeIndex.PivotGridWithChart
                    Return mPivotChartControl.GetLayoutString()
            End Select
            Return String.Empty
        End Get
    End Property

    ''' <summary>
    ''' Runs the query through PivotReport with this control as host. It is used from the background
    ''' worker and from the refresh delegate, so it is not on the UI thread.
    ''' </summary>
    Public Function GetDataSourceFromSql(ByVal args As PivotLoadDataWorkerArgs) As Object
        Return PivotReport.GetPivotDataSource(mSysArgs, Me, args)
    End Function

    ''' <summary>
    ''' Runs on the background worker thread. Exceptions end up in e.Error for the completion
    ''' handler.
    ''' </summary>
    Private Sub LoadDataWorker_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles LoadDataWorker.DoWork
        Dim args As PivotLoadDataWorkerArgs = CType(e.Argument, PivotLoadDataWorkerArgs)
        e.Result = GetDataSourceFromSql(args)
    End Sub

    ''' <summary>
    ''' Completion of the SQL-string path from OpenRecord(sender, displayType). It shows the rows
    ''' and then applies the business object's stored layout, not the criteria control's layout.
    ''' </summary>
    Private Sub LoadDataWorker_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles LoadDataWorker.RunWorkerCompleted
        Dim hwnd As IntPtr
        Try
            ' On failure the display is cleared before the error is shown. Exit Sub inside Try
            ' still runs the Finally block, so the loading picture is hidden.
            If e.Error IsNot Nothing Then
                SetDataSource(Nothing)
                mSysArgs.ShowErr(Me, e.Error)
                Exit Sub
            End If

            If Me.IsHandleCreated Then
                hwnd = Me.Handle
            End If
            SetDataSource(e.Result)
            Select Case Me.DisplayType
                Case PivotReportingTemplate.DisplayTypeIndex.PivotGrid, PivotReportingTemplate.DisplayTypeIndex.PivotGridWithChart
                    mPivotChartControl.RestoreLayout(Me.BusinessObject.LayoutStringXML)
                    RaiseEvent LayoutRestored(Me, New LayoutChangedEventArgs)

                Case PivotReportingTemplate.DisplayTypeIndex.ChartArea
                    mGridControl.RestoreLayout(Me.BusinessObject.LayoutStringXML)
                    RaiseEvent LayoutRestored(Me, New LayoutChangedEventArgs)
                    TranslateRefresh()

            End Select

        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        Finally
            HideLoadingImage()
        End Try

    End Sub

    ''' <summary>
    ''' Applies a caller-supplied layout to whichever child is active and raises LayoutChanged.
    ''' Empty strings are ignored, and so is a call made while no display type has been selected.
    ''' </summary>
    Public Sub RestoreLayout(ByVal layoutString As String)
        If Not String.IsNullOrEmpty(layoutString) Then
            ' Calls from worker threads are re-run on the UI thread through Invoke, which waits
            ' for that thread to finish the call.
            If Me.InvokeRequired Then
                ' Calling the same sub, but this time in main thread:
                Me.Invoke(New Action(Sub() RestoreLayout(layoutString)))
            ElseIf Me.mActiveControl IsNot Nothing Then

                mActiveControl.RestoreLayout(layoutString)
                RaiseEvent LayoutChanged(Me, New LayoutChangedEventArgs)
            End If

        End If
    End Sub

    ''' <summary>
    ''' Applies the business object's stored layout to the child matching DisplayType and raises
    ''' LayoutRestored. It is called from RefreshDataCallback while the pending flag is set.
    ''' </summary>
    Private Sub RestoreLayout()

        If Me.BusinessObject Is Nothing Then
            Exit Sub
        End If

        If Me.InvokeRequired Then
            ' Calling the same sub, but this time in main thread:
            Me.Invoke(New Action(Sub() RestoreLayout()))
            Exit Sub
        End If

        Select Case Me.DisplayType
            Case PivotReportingTemplate.DisplayTypeIndex.PivotGrid, PivotReportingTemplate.DisplayTypeIndex.PivotGridWithChart
                mPivotChartControl.RestoreLayout(Me.BusinessObject.LayoutStringXML)
                RaiseEvent LayoutRestored(Me, New LayoutChangedEventArgs)

            Case PivotReportingTemplate.DisplayTypeIndex.ChartArea
                mGridControl.RestoreLayout(Me.BusinessObject.LayoutStringXML)
                RaiseEvent LayoutRestored(Me, New LayoutChangedEventArgs)
                TranslateRefresh()

        End Select

        ' Clearing the flag here means only the first refresh after an open, or after a field-list
        ' load, restores the stored layout.
        Me.RestoreLayoutAfterFirstRefresh = False

    End Sub

    ''' <summary>
    ''' Keeps the user's current layout across an automatic refresh by capturing it before the
    ''' reload and reapplying it afterwards.
    ''' </summary>
    Private Async Sub AutoRefreshTimer_Tick(sender As Object, e As EventArgs) Handles AutoRefreshTimer.Tick
        ' The timer is stopped while the refresh is running so ticks cannot overlap.
        ' RefreshDataCallback re-enables it if auto refresh is still checked.
        Me.AutoRefreshTimer.Enabled = False
        If Me.IsDisposed Then Exit Sub
        Dim layoutString As String = String.Empty
        Select Case Me.DisplayType
            Case PivotReportingTemplate.DisplayTypeIndex.PivotGrid, PivotReportingTemplate.DisplayTypeIndex.PivotGridWithChart
                layoutString = Me.PivotGridLayoutXML
            Case PivotReportingTemplate.DisplayTypeIndex.ChartArea
                layoutString = Me.GridLayoutXML
        End Select
        ' An empty layout means no display type is active, so the data is reloaded without any
        ' restore.
        If layoutString <> String.Empty Then
            Await Me.RefreshDataAsync(Sub() Me.RestoreLayout(layoutString))
        Else
            Await Me.RefreshDataAsync(Nothing)
        End If
    End Sub

    Public Sub ShowLoadingImage()
        Me.PicLoading.Visible = True
        Me.PicLoading.BringToFront()
    End Sub

    Public Sub HideLoadingImage()
        Me.PicLoading.Visible = False
    End Sub

    Private Delegate Sub SetDataSourceCallback(ByVal dataSource As Object)

    ''' <summary>
    ''' Pushes data into the child matching DisplayType. Nothing clears it. Calls from other threads
    ''' are marshalled to the UI thread.
    ''' </summary>
    Public Sub SetDataSource(ByVal dataSource As Object)
        If Me.IsDisposed Then
            Exit Sub
        End If
        If Me.InvokeRequired Then
            Dim d As New SetDataSourceCallback(AddressOf SetDataSource)
            Invoke(d, dataSource)
        Else
            ' A LINQ server-mode source turns on the LINQ indicator here. This branch never hides
            ' it; only LinqArgumentsRefresh does.
            If TypeOf dataSource Is DevExpress.Data.Linq.LinqServerModeSource Then
                Me.BsiLinqText.Visibility = BarItemVisibility.Always
            End If

            Select Case Me.DisplayType
                Case PivotReportingTemplate.DisplayTypeIndex.PivotGrid, PivotReportingTemplate.DisplayTypeIndex.PivotGridWithChart
                    mPivotChartControl.DataSource = dataSource
                Case PivotReportingTemplate.DisplayTypeIndex.ChartArea
                    mGridControl.DataSource = dataSource
                    ' The chart-area grid's columns are rebuilt from the new data, so translation
                    ' is applied again after every binding.
                    TranslateRefresh()
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Clears only the child that matches the current display type.
    ''' </summary>
    Public Sub ClearDataSource()
        Select Case Me.DisplayType
            Case PivotReportingTemplate.DisplayTypeIndex.PivotGrid, PivotReportingTemplate.DisplayTypeIndex.PivotGridWithChart
                mPivotChartControl.DataSource = Nothing

            Case PivotReportingTemplate.DisplayTypeIndex.ChartArea
                mGridControl.DataSource = Nothing

        End Select
    End Sub

    ''' <summary>
    ''' Walks the grid view so the translator can update column captions. Nothing happens until
    ''' system arguments are set and the grid view exists.
    ''' </summary>
    Public Sub TranslateRefresh()
        If mGridControl.GridView IsNot Nothing And mSysArgs IsNot Nothing Then
            Me.mSysArgs.CoreApp.Walk(Me.mGridControl.GridView, String.Empty)
        End If
    End Sub

    Public ReadOnly Property BusinessObject() As PivotReportingTemplate
        Get
            Return mBusinessObject
        End Get
    End Property

    Private mReadOnly As Boolean = False
    Private mReadOnlyWithSaveAs As Boolean
    Public Property PrinterName() As String = String.Empty

    ''' <summary>
    ''' Hides or shows both save buttons. The last of ReadOnly, ReadOnlyWithSaveAs, ShowSaveLayout
    ''' and SetDisplayOnlyMode to run decides what is visible.
    ''' </summary>
    Private Sub UpdateUIForReadOnly()
        If Me.ReadOnly Then
            Me.BbiSaveLayout.Visibility = BarItemVisibility.Never
            Me.BbiSaveLayoutAs.Visibility = BarItemVisibility.Never
        Else
            Me.BbiSaveLayout.Visibility = BarItemVisibility.Always
            Me.BbiSaveLayoutAs.Visibility = BarItemVisibility.Always
        End If
    End Sub

    ''' <summary>
    ''' When set, only plain Save is hidden and Save As keeps whatever visibility it had. Clearing
    ''' the flag shows both buttons.
    ''' </summary>
    Private Sub UpdateUIForReadOnlyWithSaveAs()
        If Me.ReadOnlyWithSaveAs Then
            Me.BbiSaveLayout.Visibility = BarItemVisibility.Never
        Else
            Me.BbiSaveLayout.Visibility = BarItemVisibility.Always
            Me.BbiSaveLayoutAs.Visibility = BarItemVisibility.Always
        End If
    End Sub

    ''' <summary>
    ''' The checks run in order: read-only first, then a missing business object, then an Id of 0,
    ''' which means no template has been opened. Each failure shows a modal error and returns False.
    ''' </summary>
    Public Function ValidateRecord() As Boolean
        If Me.ReadOnly Then
            mSysArgs.ShowErr(Me, "Unable to save template, control is in Read-Only mode.", IRenreLorError.ErrorDisplayStyle.ModalOkError)
            Return False
        ElseIf Me.BusinessObject Is Nothing Then
            mSysArgs.ShowErr(Me, "Unable to save template, Business Object not set, Init() not called.", IRenreLorError.ErrorDisplayStyle.ModalOkError)
            Return False
        ElseIf Me.BusinessObject.Id = 0 Then
            mSysArgs.ShowErr(Me, "Template not opened, OpenRecord not called.", IRenreLorError.ErrorDisplayStyle.ModalOkError)
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Save path for a control opened from a criteria control. The layouts are handed to the
    ''' criteria control, and its ReportForm performs the actual save.
    ''' </summary>
    Private Function SaveUsingCriterialControl(isSaveAs As Boolean) As Boolean
        If Me.ReadOnly Then
            mSysArgs.ShowErr(Me, "Unable to save, control is in Read-Only mode.", IRenreLorError.ErrorDisplayStyle.ModalOkError)
            Return False
        End If


        Dim crit As IReportCriteriaControl
        Dim critex As IReportCriteriaControlExtended

        ' The casts assume the parent implements both interfaces. Both callers check this first
        ' with ReportCriteriaControlObjectIsExtended.
        crit = CType(Me._ParentControl, IReportCriteriaControl)
        critex = CType(Me._ParentControl, IReportCriteriaControlExtended)

        ' Both layout properties are copied. Because each returns an empty string unless its
        ' display type is active, only the active child's layout is non-empty.
        critex.GridLayoutXML = Me.GridLayoutXML
        critex.PivotGridLayoutXML = Me.PivotGridLayoutXML

        ' The form is given this control before the save call so that the form can read the
        ' layouts and comments from it.
        If TypeOf (critex.CriteriaParentForm) Is ReportForm Then
            With DirectCast(critex.CriteriaParentForm, ReportForm)
                .ReportTemplateDisplayControl = Me

                If isSaveAs Then
                    .SaveReportCriteriaAs()
                Else
                    .SaveReportCriteria()
                End If
            End With
            Return True
        End If
    End Function

    Public Sub AfterReportCriteriaSaveFilterArgument()
        RaiseEvent AfterSaveReportCriteriaArgument(Me)
    End Sub

    ''' <summary>
    ''' Saves the current layout and comments as the current user's own copy of the template, found
    ''' by title and user id. If the user has no copy yet, a new record is created from the current
    ''' template, so a master template is never overwritten.
    ''' </summary>
    Public Function SaveLayout() As Boolean
        Dim result As IMethodResult
        Dim oldBusObj As PivotReportingTemplate
        Dim tmpBusObj As PivotReportingTemplate
        Dim args As SaveTemplateArgs = Nothing
        ' When opened from an extended criteria control, the save goes through that control, and
        ' none of the template logic below runs.
        If Util.ReportCriteriaControlObjectIsExtended(Me._ParentControl) Then
            Return Me.SaveUsingCriterialControl(False)
        Else
            If Not Me.ValidateRecord Then
                Return False
            Else
                oldBusObj = Me.mBusinessObject
                tmpBusObj = New PivotReportingTemplate(mSysArgs)
                ' Looks up a template with the same title that belongs to the current user.
                ' Successful means the user already has a copy, and RecordNotFound means a copy
                ' must be created.
                result = tmpBusObj.OpenRecordByTitleAppUserId(Me.BusinessObject.Title, CInt(mSysArgs.AppUserId))
                Select Case result.Result
                    Case IMethodResult.MethodResultStatus.Successful
                        ' The confirmation is asked only when the open template is a master
                        ' (AppUserId 0) and the user already has their own copy. Saving an open
                        ' user template overwrites it without asking.
                        If Me.BusinessObject.AppUserId = 0 AndAlso Me.MessageBoxShow("This will overwrite your existing template, do you want to continue?" & ControlChars.NewLine & "Note: this will not affect the master template.", "Overwrite your existing template", MessageBoxButtons.OKCancel, MessageBoxIcon.Question) <> Windows.Forms.DialogResult.OK Then
                            Return False
                        Else
                            Me.mBusinessObject = Nothing
                            Me.mBusinessObject = tmpBusObj
                        End If

                    ' Both branches copy the current template into the new object and assign it to
                    ' the current user, so the save creates a new user copy.
                    Case IMethodResult.MethodResultStatus.RecordNotFound
                        If Me.BusinessObject.AppUserId > 0 Then
                            'User template
                            Me.BusinessObject.CopyNewTo(tmpBusObj)
                            tmpBusObj.AppUserId = CInt(mSysArgs.AppUserId)
                            Me.mBusinessObject = Nothing
                            Me.mBusinessObject = tmpBusObj
                        Else
                            'Master Template
                            Me.BusinessObject.CopyNewTo(tmpBusObj)
                            tmpBusObj.AppUserId = CInt(mSysArgs.AppUserId)
                            Me.mBusinessObject = Nothing
                            Me.mBusinessObject = tmpBusObj
                        End If
                    Case Else
                        mSysArgs.ShowErr(Me, result)
                        Return False
                End Select

                ' The layout and comments are written onto whichever object is now current: the
                ' found user copy or the new copy.
                Me.BusinessObject.LayoutStringXML = Me.GetLayoutStringXML()
                Me.BusinessObject.Description = Me.Comments
                args = New SaveTemplateArgs(Me.BusinessObject)
                RaiseEvent BeforeSaveTemplate(Me, args)
                ' A cancelled save restores the previously open template, so the display keeps
                ' pointing at the record the user opened.
                If args.Cancel Then
                    Me.mBusinessObject = oldBusObj
                    Return False
                Else
                    result = Me.BusinessObject.SaveRecord()
                    If result.Result = IMethodResult.MethodResultStatus.Successful Then
                        RaiseEvent AfterSaveTemplate(Me, args)
                        Return True
                    Else
                        mSysArgs.ShowErr(Me, result)
                        Me.mBusinessObject = oldBusObj
                        oldBusObj = Nothing
                        Return False
                    End If
                End If

            End If
        End If
    End Function

    ''' <summary>
    ''' Asks for a new name and owner through SaveTemplateDialog. If the dialog is not confirmed
    ''' with OK, the function returns the default False.
    ''' </summary>
    Public Function SavelayoutAs() As Boolean
        Dim dlg As SaveTemplateDialog

        If Util.ReportCriteriaControlObjectIsExtended(Me._ParentControl) Then
            Return Me.SaveUsingCriterialControl(True)
        ElseIf Not Me.ValidateRecord Then
            Return False
        Else
            dlg = New SaveTemplateDialog(mSysArgs)
            dlg.TemplateNameOriginal = Me.BusinessObject.Title

            If dlg.ShowDialog = Windows.Forms.DialogResult.OK Then
                Return SavelayoutAs(dlg.TemplateNameSaveAs, dlg.AppUserId)
            End If

        End If
    End Function
    ''' <summary>
    ''' Saves the current template under a new title and owner. On success, the display switches to
    ''' the new record.
    ''' </summary>
    Public Function SavelayoutAs(ByVal templateName As String, ByVal appUserId As Integer) As Boolean
        Dim result As IMethodResult
        Dim args As SaveTemplateArgs
        Dim tmp As PivotReportingTemplate
        If Util.ReportCriteriaControlObjectIsExtended(Me._ParentControl) Then
            Return Me.SaveUsingCriterialControl(True)
        ElseIf Not Me.ValidateRecord Then
            Return False
        Else
            tmp = New PivotReportingTemplate(mSysArgs)
            ' The stored record is reloaded by Id, and the in-memory template is then copied over
            ' it with CopyNewTo, so unsaved changes in the current object are carried into the new
            ' record.
            result = tmp.OpenRecord(Me.BusinessObject.Id)
            If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                mSysArgs.ShowErr(Me, result)
                Return False
            Else
                Me.BusinessObject.CopyNewTo(tmp)
                tmp.Title = templateName
                tmp.AppUserId = appUserId
                tmp.LayoutStringXML = Me.GetLayoutStringXML()
                tmp.Description = Me.Comments
                args = New SaveTemplateArgs(tmp)
                RaiseEvent BeforeSaveTemplate(Me, args)
                ' Cancelling leaves the current business object untouched, because only the
                ' temporary copy was changed.
                If args.Cancel Then Return False
                result = tmp.SaveRecord()
                If result.Result = IMethodResult.MethodResultStatus.Successful Then
                    ' The open template is replaced only after a successful save. On failure the
                    ' current template stays as it was.
                    Me.mBusinessObject = Nothing
                    Me.mBusinessObject = tmp
                    RaiseEvent AfterSaveTemplate(Me, args)
                    Return True
                Else
                    mSysArgs.ShowErr(Me, result)
                    tmp = Nothing
                    Return False
                End If
            End If

        End If
    End Function

    Public Property Comments() As String
        Get
            Return Me.TxtComments.Text
        End Get
        Set(ByVal value As String)
            Me.TxtComments.Text = value
        End Set
    End Property

    <DefaultValue(False)>
    Public Property [ReadOnly]() As Boolean
        Get
            Return mReadOnly
        End Get
        Set(ByVal value As Boolean)
            mReadOnly = value
            UpdateUIForReadOnly()
        End Set
    End Property

    Public Property ReadOnlyWithSaveAs As Boolean
        Get
            Return mReadOnlyWithSaveAs
        End Get
        Set(value As Boolean)
            mReadOnlyWithSaveAs = value
            UpdateUIForReadOnlyWithSaveAs()
        End Set
    End Property

    Public Property ShowTitle() As Boolean Implements IHostGridViewControls.ShowTitle
        Get
            Return Me.TitleContainerPanel.ShowCaption
        End Get
        Set(ByVal value As Boolean)
            Me.TitleContainerPanel.ShowCaption = value
        End Set
    End Property
    ''' <summary>
    ''' During BeginInit/EndInit the value is only stored. The children are switched only when it is
    ''' set outside that window or when SetDisplayType is called.
    ''' </summary>
    Public Property DisplayType() As PivotReportingTemplate.DisplayTypeIndex
        Get
            Return Me.mDisplayType
        End Get
        Set(ByVal value As PivotReportingTemplate.DisplayTypeIndex)
            Me.mDisplayType = value

            If Not mInitializing Then
                SetDisplayType(value)
            End If

        End Set
    End Property

    Public ReadOnly Property BarManager() As DevExpress.XtraBars.BarManager Implements IHostGridViewControls.BarManager
        Get
            Return Me.BarManager1
        End Get
    End Property

    Public ReadOnly Property FilterContainer() As Control Implements IHostGridViewControls.FilterContainer
        Get
            Return Me.NavBarGroupControlContainer1
        End Get
    End Property

    Public ReadOnly Property GridContainer() As Control Implements IHostGridViewControls.GridContainer
        Get
            Return Me.GridContainerPanel
        End Get
    End Property

    ''' <summary>
    ''' One title is copied to both panels and both child controls, and the getter reads it back
    ''' from the title panel.
    ''' </summary>
    Public Property GridTitleName() As String Implements IHostGridViewControls.GridTitleName
        Get
            Return Me.TitleContainerPanel.Text
        End Get
        Set(ByVal value As String)
            Me.TitleContainerPanel.Text = value
            Me.GridContainerPanel.Text = value
            Me.mPivotChartControl.TitleName = value
            Me.mGridControl.TitleName = value
        End Set
    End Property

    Public Property ShowNavBar() As Boolean
        Get
            Return Me.NavBarControl1.Visible
        End Get
        Set(ByVal value As Boolean)
            Me.NavBarControl1.Visible = value
            Me.SplitterControl1.Visible = value
        End Set
    End Property


    ''' <summary>
    ''' Editing is permitted or blocked through the editor's ReadOnly flag, and the show-comments
    ''' item is hidden when editing is not allowed.
    ''' </summary>
    <DefaultValue(True)>
    Public Property AllowEditComments() As Boolean
        Get
            Return Not Me.TxtComments.Properties.ReadOnly
        End Get
        Set(ByVal value As Boolean)
            Me.TxtComments.Properties.ReadOnly = Not value
            If value Then
                Me.BciShowComments.Visibility = BarItemVisibility.Always
            Else
                Me.BciShowComments.Visibility = BarItemVisibility.Never
            End If
        End Set
    End Property


    <DefaultValue(True)>
    <System.ComponentModel.Browsable(False)>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Property AutoPopulateFields() As Boolean
        Get
            Return mAutoPopulateFields
        End Get
        Set(ByVal value As Boolean)
            mAutoPopulateFields = value
            If mPivotChartControl IsNot Nothing Then
                mPivotChartControl.AutoPopulateFields = value
            End If
            If mGridControl IsNot Nothing Then
                mGridControl.AutoPopulateFields = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The comments panel is shown by making both split panels visible, and hidden by leaving only
    ''' Panel2.
    ''' </summary>
    <DefaultValue(True)>
    Public Property ShowComments() As Boolean
        Get
            Return mShowComments
        End Get
        Set(ByVal value As Boolean)
            mShowComments = value
            If value Then
                ContainerSplitterPanel.PanelVisibility = DevExpress.XtraEditors.SplitPanelVisibility.Both
            Else
                ContainerSplitterPanel.PanelVisibility = DevExpress.XtraEditors.SplitPanelVisibility.Panel2
            End If
            ' The UI-update counter makes BciShowComments_CheckedChanged ignore this programmatic
            ' change, so it does not call this setter again.
            Me.BeginUIUpdate()
            Me.BciShowComments.Checked = value
            Me.EndUIUpdate()
        End Set
    End Property

    ''' <summary>
    ''' The property grid is Panel2 of the splitter. The getter is True only while both panels are
    ''' visible.
    ''' </summary>
    <DefaultValue(False)>
    Public Property ShowPropertyGrid() As Boolean
        Get
            Return Me.GridContainerSplitterControl.PanelVisibility = DevExpress.XtraEditors.SplitPanelVisibility.Both
        End Get
        Set(ByVal value As Boolean)
            If value Then
                Me.GridContainerSplitterControl.PanelVisibility = DevExpress.XtraEditors.SplitPanelVisibility.Both
            Else
                Me.GridContainerSplitterControl.PanelVisibility = DevExpress.XtraEditors.SplitPanelVisibility.Panel1
            End If
            Me.BeginUIUpdate()
            Me.BciShowPropertyGrid.Checked = value
            Me.EndUIUpdate()
        End Set
    End Property

    <DefaultValue(False)>
    Public Property AllowPropertyGridEdit() As Boolean
        Get
            Return mAllowPropertyGridEdit
        End Get
        Set(ByVal value As Boolean)
            mAllowPropertyGridEdit = value
            If value Then
                Me.BciShowPropertyGrid.Visibility = BarItemVisibility.Always
            Else
                Me.BciShowPropertyGrid.Visibility = BarItemVisibility.Never
            End If
        End Set
    End Property

    ''' <summary>
    ''' Returns an empty string when no display type is active. The save paths store this result as
    ''' the template's layout.
    ''' </summary>
    Public Function GetLayoutStringXML() As String
        If mActiveControl Is Nothing Then
            Return ""
        Else
            Return mActiveControl.GetLayoutString()
        End If
    End Function

    ''' <summary>
    ''' Hides both children and then shows only the one the new type needs. A type outside the three
    ''' handled values leaves both hidden and no active control.
    ''' </summary>
    Public Sub SetDisplayType(ByVal newDisplayType As PivotReportingTemplate.DisplayTypeIndex)
        mDisplayType = newDisplayType
        mActiveControl = Nothing
        mPivotChartControl.Visible = False
        mGridControl.Visible = False

        ' Both pivot types use the same pivot control and differ only in its display mode: grid
        ' plus chart, or grid only.
        Select Case newDisplayType
            Case PivotReportingTemplate.DisplayTypeIndex.PivotGridWithChart
                mPivotChartControl.Visible = True
                mPivotChartControl.DisplayMode = PivotWithChartDisplayMode.Both
                mPivotChartControl.BringToFront()
                mActiveControl = mPivotChartControl

            Case PivotReportingTemplate.DisplayTypeIndex.PivotGrid
                mPivotChartControl.Visible = True
                mPivotChartControl.DisplayMode = PivotWithChartDisplayMode.GridOnly
                mPivotChartControl.BringToFront()
                mActiveControl = mPivotChartControl

            Case PivotReportingTemplate.DisplayTypeIndex.ChartArea
                mGridControl.Visible = True
                mGridControl.BringToFront()
                mActiveControl = mGridControl

        End Select


        ' Each child's custom menu follows its visibility, so only the visible child adds menu
        ' items.
        Me.mPivotChartControl.SetCustomMenuVisibility(Me.mPivotChartControl.Visible)
        Me.mGridControl.SetCustomMenuVisibility(Me.mGridControl.Visible)

    End Sub

    ''' <summary>
    ''' Makes the control view-only by setting ReadOnly, hiding comments and the nav bar, and hiding
    ''' every toggle and save item.
    ''' </summary>
    Public Sub SetDisplayOnlyMode()
        'set the control in a read-only mode, bars hidden etc

        Me.ReadOnly = True
        Me.ShowComments = False
        Me.BciShowComments.Visibility = BarItemVisibility.Never
        Me.BciShowPropertyGrid.Visibility = BarItemVisibility.Never

        Me.BbiSaveLayout.Visibility = BarItemVisibility.Never
        Me.BbiSaveLayoutAs.Visibility = BarItemVisibility.Never
        Me.ShowNavBar = False

    End Sub

    ''' <summary>
    ''' Designer initialization brackets the setting of properties with BeginInit and EndInit. While
    ''' the flag is set, DisplayType and the check-item handlers take no action.
    ''' </summary>
    Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        mInitializing = True
    End Sub

    Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        mInitializing = False
    End Sub

    Private Sub BbiPrint_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles BbiPrint.ItemClick
        PrintGrid(False)
    End Sub

    Private Sub BbiPreview_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles BbiPreview.ItemClick
        PrintGrid(True)
    End Sub

    ''' <summary>
    ''' Finds the active child's inner grid and sends it to the IPrintable overload. Nothing happens
    ''' when no display type is active.
    ''' </summary>
    Public Sub PrintGrid(ByVal showPreview As Boolean)
        If mActiveControl Is Nothing Then
            Exit Sub
        End If

        Dim gridToPrint As Control = mActiveControl.GridControl

        ' The dispatch uses the exact runtime class name, so a grid of a derived class with a
        ' different name reaches the message in the Else branch.
        Select Case TypeName(gridToPrint)
            Case "PivotGridControl"
                PrintGrid(TryCast(gridToPrint, PivotGridControl), showPreview)
            Case "GridControl"
                PrintGrid(TryCast(gridToPrint, DevExpress.XtraGrid.GridControl), showPreview)
            Case Else
                Me.MessageBoxShowInfo("Sorry, don't know what sort of grid this is", "Unable to print Unknown Grid")
        End Select

    End Sub

    ''' <summary>
    ''' Draws a bold, centred "Filtered By" line in a band 40 units high across the full printable
    ''' width. Nothing is drawn without an active control or without a filter description.
    ''' </summary>
    Private Sub pcl_CreateReportHeaderArea(ByVal sender As Object, ByVal e As CreateAreaEventArgs)
        If mActiveControl Is Nothing Then
            Exit Sub
        End If

        Dim description As String = Me.ReportFiltersDescription
        If String.IsNullOrEmpty(description) Then
            Exit Sub
        End If
        e.Graph.StringFormat = New BrickStringFormat(System.Drawing.StringAlignment.Center, System.Drawing.StringAlignment.Center)
        e.Graph.Font = New System.Drawing.Font(Me.Font, System.Drawing.FontStyle.Bold)
        Dim r As New System.Drawing.RectangleF(0, 0, e.Graph.ClientPageSize.Width, 40)
        e.Graph.DrawString("Filtered By : " & description, Color.Black, r, BorderSide.None)
    End Sub

    ''' <summary>
    ''' Free-text summary of the active filters, set by the caller. Pivot-grid printouts show it
    ''' under the title.
    ''' </summary>
    Public Property ReportFiltersDescription As String

    ''' <summary>
    ''' Builds a landscape print document for the grid with a title header, a date, page and user
    ''' footer, and fixed margins. It then either opens a preview form or shows the print dialog.
    ''' </summary>
    Private Sub PrintGrid(ByVal gridToPrint As DevExpress.XtraPrinting.IPrintable, ByVal showPreview As Boolean)
        Dim pcl As PrintableComponentLink = Nothing
        Dim ph As PageHeaderArea
        Dim pf As PageFooterArea
        Dim phf As PageHeaderFooter
        Try
            ' Column and row headers are repeated on every printed page for pivot grids.
            If TypeOf gridToPrint Is PivotGridControl Then
                CType(gridToPrint, PivotGridControl).OptionsPrint.PrintHeadersOnEveryPage = True
            End If

            pcl = New PrintableComponentLink(New PrintingSystem)

            pcl.Component = gridToPrint
            pcl.Landscape = True
            pcl.PaperKind = Printing.PaperKind.A4
            ' The paper size is A4 unless the application registry's default is Letter.
            If CoreRegistry.AppReg(mSysArgs).DefaultPaperKind = Printing.PaperKind.Letter Then
                pcl.PaperKind = Printing.PaperKind.Letter
            End If

            'Page header with Report Name
            ph = New PageHeaderArea(New String() {"", Me.GridTitleName, ""},
                                       New Font(Me.Font, FontStyle.Bold),
                                       BrickAlignment.Far)
            ' The bracketed tokens are DevExpress page-info placeholders, filled in when the
            ' document is rendered.
            pf = New PageFooterArea(New String() {"Printed On [Date Printed][Time Printed]",
                                              "Page [Page # of Pages #]",
                                              "Printed By [User Name]"},
                                       Me.Font,
                                       BrickAlignment.Far)
            ' Only pivot grids get the filter description, which is appended below the title in
            ' the page header.
            Dim filterDescription As String = String.Empty
            If TypeOf gridToPrint Is PivotGridControl Then
                filterDescription = Me.ReportFiltersDescription
                If Not String.IsNullOrEmpty(filterDescription) Then
                    ph = New PageHeaderArea(New String() {"", Me.GridTitleName & ControlChars.NewLine & "Filtered By : " & filterDescription, ""},
                                              New Font(Me.Font, FontStyle.Bold),
                                              BrickAlignment.Far)

                End If
            End If
            phf = New PageHeaderFooter(ph, pf)
            pcl.PageHeaderFooter = phf

            pcl.Margins.Top = 50
            pcl.Margins.Bottom = 50
            pcl.Margins.Left = 30
            pcl.Margins.Right = 30
            ' The landscape setting and paper size are applied again after the document is
            ' created, so the printing system's page settings match.
            pcl.CreateDocument()
            pcl.PrintingSystem.PageSettings.Landscape = True
            pcl.PaperKind = Printing.PaperKind.A4
            If CoreRegistry.AppReg(mSysArgs).DefaultPaperKind = Printing.PaperKind.Letter Then
                pcl.PaperKind = Printing.PaperKind.Letter
            End If

            If Not String.IsNullOrEmpty(Me.PrinterName) Then pcl.PrintingSystem.PageSettings.PrinterName = Me.PrinterName

            ' When the registry asks for it, the document is scaled down so that it fits one page
            ' wide.
            If New AppRegistry().ScaleReportPreview Then
                pcl.PrintingSystem.Document.AutoFitToPagesWidth = 1
            End If

            ' The preview form is given the printing system, so it is not disposed in Finally for
            ' previews. Only the print-dialog path disposes it.
            If showPreview Then
                Dim prv As New ReportPreviewForm(mSysArgs, PivotReport.FormIcon) With
                        {.ReportName = Me.GridTitleName,
                         .PrintingSystem = pcl.PrintingSystem}
                With prv.PrintableComponentLink1
                    .PrintingSystem.PageSettings.Landscape = True
                    .PaperKind = Printing.PaperKind.A4
                    If CoreRegistry.AppReg(mSysArgs).DefaultPaperKind = Printing.PaperKind.Letter Then
                        .PaperKind = Printing.PaperKind.Letter
                    End If
                    If New AppRegistry().ScaleReportPreview Then
                        .PrintingSystem.Document.AutoFitToPagesWidth = 1
                    End If
                End With

                prv.Show()

            Else
                pcl.PrintDlg()
            End If

        Catch ex As Exception
            ErrorHandlerForm.ShowErrorDialog("Error Printing Chart", ex.Message)
        Finally
            ' The header handler is removed even though the document has already been built, so no
            ' reference from the link back to this control remains.
            If pcl IsNot Nothing Then
                RemoveHandler pcl.CreateReportHeaderArea, AddressOf Me.pcl_CreateReportHeaderArea
                If Not showPreview Then
                    If pcl.PrintingSystem IsNot Nothing Then pcl.PrintingSystem.Dispose()
                    pcl.Dispose()
                End If
            End If
        End Try

    End Sub

    Private Sub bbiExport_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles BbiExport.ItemClick
        ExportGrid()
    End Sub

    ''' <summary>
    ''' Export is handled by the active child. Any exception is shown in a message box rather than
    ''' thrown to the caller.
    ''' </summary>
    Public Sub ExportGrid()
        Try
            mActiveControl.ExportToFile()
        Catch ex As Exception
            Me.MessageBoxShowErr(ex, Me)
        End Try
    End Sub

    Private Sub mPivotChartControl_CustomizableObjectSelected(ByVal sender As Object, ByVal selectedObject As Object) Handles mPivotChartControl.CustomizableObjectSelected
        Me.ObjectPropertyGrid.SelectedObject = selectedObject
    End Sub

    Private Sub mPivotChartControl_LayoutChanged(ByVal sender As Object, ByVal e As Torvovia.WinUI.LayoutChangedEventArgs) Handles mPivotChartControl.LayoutChanged
        RaiseEvent LayoutChanged(Me, e)

    End Sub

    Private Sub mPivotChartControl_FieldListLoaded(ByRef columnData As System.Data.DataTable) Handles mPivotChartControl.FieldListLoaded
        ' RestoreLayoutAfterFirstRefresh means the report template has been open or refreshed which
        ' mean the fields have been filtered by controls the Criteria folders and the layout was
        ' restored before first refresh completed.
        ' Now the field list is loaded restore the layout again after the first refresh with the full
        ' field list
        RaiseEvent FieldListLoaded(columnData)
        Me.RestoreLayoutAfterFirstRefresh = True
    End Sub

    Private Sub mGridControl_CustomizableObjectSelected(ByVal sender As Object, ByVal selectedObject As Object) Handles mGridControl.CustomizableObjectSelected
        Me.ObjectPropertyGrid.SelectedObject = selectedObject
    End Sub

    Private Sub mGridControl_LayoutChanged(ByVal sender As Object, ByVal e As Torvovia.WinUI.LayoutChangedEventArgs) Handles mGridControl.LayoutChanged
        RaiseEvent LayoutChanged(Me, e)
    End Sub

    Private mShowSaveLayout As Boolean = True

    ''' <summary>
    ''' Showing or hiding this item switches both save buttons together and overrides any earlier
    ''' ReadOnly or ReadOnlyWithSaveAs visibility.
    ''' </summary>
    <DefaultValue(True)>
    Public Property ShowSaveLayout As Boolean
        Get
            Return mShowSaveLayout
        End Get
        Set(value As Boolean)
            mShowSaveLayout = value
            If value Then
                Me.BbiSaveLayout.Visibility = BarItemVisibility.Always
                Me.BbiSaveLayoutAs.Visibility = BarItemVisibility.Always
            Else
                Me.BbiSaveLayout.Visibility = BarItemVisibility.Never
                Me.BbiSaveLayoutAs.Visibility = BarItemVisibility.Never
            End If
        End Set
    End Property

    Private Sub BbiSaveLayout_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles BbiSaveLayout.ItemClick
        Me.SaveLayout()
    End Sub

    Private Sub BbiSaveLayoutAs_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles BbiSaveLayoutAs.ItemClick
        Me.SavelayoutAs()
    End Sub

    ''' <summary>
    ''' Editing the comments counts as a layout change, so listeners can mark the template as
    ''' modified.
    ''' </summary>
    Private Sub TxtComments_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtComments.TextChanged
        Dim args As New LayoutChangedEventArgs
        RaiseEvent LayoutChanged(Me, args)
    End Sub

    Private Sub BciShowComments_CheckedChanged(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles BciShowComments.CheckedChanged
        ' Ignored during designer initialization and while a setter is updating the check item,
        ' which avoids re-entering the setter.
        If Not mInitializing AndAlso Not IsUIUpdateSuspended Then
            Me.ShowComments = Me.BciShowComments.Checked
        End If
    End Sub

    Private Sub BciShowPropertyGrid_CheckedChanged(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles BciShowPropertyGrid.CheckedChanged
        If Not mInitializing AndAlso Not IsUIUpdateSuspended Then
            Me.ShowPropertyGrid = Me.BciShowPropertyGrid.Checked
        End If
    End Sub

    'This is a bad way to stop events, because with the checkboxes any code using them in the property set or change
    'event handlers will not get called. This is no good 
    Private mUIUpdateCount As Integer

    ''' <summary>
    ''' Calls nest. Each BeginUIUpdate needs one EndUIUpdate, and suppression lasts until the count
    ''' returns to 0.
    ''' </summary>
    Public Sub BeginUIUpdate()
        mUIUpdateCount += 1
    End Sub
    Public Sub EndUIUpdate()
        mUIUpdateCount -= 1
        ' Extra EndUIUpdate calls are clamped at zero, so they cannot build up a negative count
        ' that would later cancel a BeginUIUpdate.
        If mUIUpdateCount < 0 Then mUIUpdateCount = 0
    End Sub

    Public ReadOnly Property IsUIUpdateSuspended() As Boolean
        Get
            Return mUIUpdateCount > 0
        End Get
    End Property

    ''' <summary>
    ''' Removes every value filter from the pivot. For example, a field excluding two values becomes
    ''' an Excluded filter with an empty list, which shows all values.
    ''' </summary>
    Private Sub bbiClearFilters_ItemClick(sender As Object, e As ItemClickEventArgs) Handles bbiClearFilters.ItemClick
        Dim pgc As PivotGridControl = DirectCast(Me.mPivotChartControl.GridControl, PivotGridControl)

        For idx As Integer = 0 To pgc.Fields.Count - 1
            Dim fld As PivotGridField = pgc.Fields(idx)
            ' Fields that exclude nothing are skipped and keep their current filter.
            If fld.FilterValues.ValuesExcluded.Length > 0 Then
                fld.FilterValues.FilterType = PivotFilterType.Excluded
                fld.FilterValues.Clear()
            End If
        Next
    End Sub

    ''' <summary>
    ''' Releases both children's data and sets the WithEvents fields to Nothing, which also detaches
    ''' their event handlers.
    ''' </summary>
    Public Sub Close()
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

        mActiveControl = Nothing

    End Sub

    Private Sub BgwLinqDataLoad_DoWork(sender As Object, e As System.ComponentModel.DoWorkEventArgs) Handles BgwLinqDataLoad.DoWork

    End Sub

    ''' <summary>
    ''' Reloads the data using the current delegate. The current layout is kept only on the SQL
    ''' path, because the layout is not reapplied when LinqDsArgs is set.
    ''' </summary>
    Private Async Sub BbiRefreshData_ItemClick(sender As Object, e As ItemClickEventArgs) Handles BbiRefreshData.ItemClick
        Try

            Dim layoutString As String = Me.GetLayoutXml()

            ' VB And evaluates both sides. The restore runs only when there is a layout and the
            ' LINQ path is not in use.
            If layoutString <> String.Empty And Me.LinqDsArgs Is Nothing Then
                Await Me.RefreshDataAsync(Sub() Me.RestoreLayout(layoutString))
            Else
                Await Me.RefreshDataAsync(Nothing)
            End If

        Catch ex As Exception
            Me.mSysArgs.ShowErr(sender, ex)
        End Try

    End Sub

    ''' <summary>
    ''' The single entry point for refreshing. It shows the loading picture, runs the refresh
    ''' delegate off the UI thread, binds the result, and then runs the optional restore action.
    ''' </summary>
    Public Async Function RefreshDataAsync(ByVal restoreFunction As System.Action) As Threading.Tasks.Task
        ' Without a delegate, for example before any template has been opened, nothing is loaded
        ' and the loading picture is not shown.
        If Me.RefreshDataMethod Is Nothing Then Exit Function

        Try
            Dim allTasks As Task(Of Object)
            Dim data As Object
            Dim results As Object()

            Me.ShowLoadingImage()
            ' The delegate runs on the thread pool through the error catcher, so delegate failures
            ' come back as a Nothing result rather than an exception.
            allTasks = Task.Run(AddressOf Me.RefreshDataErrorCatcher)
            results = Await Task.WhenAll(allTasks)
            ' WhenAll on one task gives a one-element array, so FirstOrDefault is simply that
            ' task's result.
            data = results.FirstOrDefault
            Me.RefreshDataCallback(data)
            ' The restore runs after RefreshDataCallback, so a caller's layout is applied on top
            ' of any stored template layout restored there.
            If restoreFunction IsNot Nothing Then restoreFunction.Invoke()

        Catch ex As Exception
            Me.mSysArgs.ShowErr(Me, ex)
            ' HideLoadingImage is needed only here, because on the normal path RefreshDataCallback
            ' hides the picture.
            Me.HideLoadingImage()
        End Try

    End Function

    ''' <summary>
    ''' Loads template settings by id, switches the display, chooses the data path, and starts the
    ''' first refresh with the stored layout pending. As an Async Sub it cannot be awaited, and
    ''' exceptions after the first Await are not returned to the caller.
    ''' </summary>
    Public Async Sub OpenRecord(ByVal templateId As Integer, ByVal linqExcludeFieldNames As List(Of String))
        Dim result As IMethodResult

        ' The exclusion list is stored before the busy check, so it is replaced even when the call
        ' then exits early.
        Me.LinqExcludeFieldNames = linqExcludeFieldNames

        ' A SQL load already running blocks opening. The second check after the record is read
        ' also covers the LINQ loader.
        If Me.LoadDataWorker.IsBusy Then Exit Sub
        result = Me.BusinessObject.OpenRecord(templateId)    'Master or user
        If result.Result <> IMethodResult.MethodResultStatus.Successful Then
            mSysArgs.ShowErr(Me, result)
            Exit Sub
        End If

        If Me.LoadDataWorker.IsBusy Or Me.BgwLinqDataLoad.IsBusy Then Exit Sub

        Me.SetDisplayType(Me.BusinessObject.DisplayType)
        Me.GridTitleName = Me.BusinessObject.Title
        Me.Comments = Me.BusinessObject.Description
        Me.ShowLoadingImage()
        ' Set before the refresh so that RefreshDataCallback applies the template's stored layout
        ' once the data is bound.
        Me.RestoreLayoutAfterFirstRefresh = True
        LinqArgumentsRefresh()
        Await RefreshDataAsync(Nothing)
    End Sub



    ''' <summary>
    ''' Opens the view for a report criteria control instead of a stored template. The criteria
    ''' control supplies the title, comments, layouts and either the data delegate or a SQL query.
    ''' </summary>
    Public Async Function OpenRecord(ByVal sender As Object, ByVal displayType As PivotReportingTemplate.DisplayTypeIndex) As Threading.Tasks.Task
        Dim critex As IReportCriteriaControlExtended
        Dim crit As IReportCriteriaControl

        If Me.LoadDataWorker.IsBusy Then Exit Function

        ' Only extended criteria controls are supported. Any other sender throws before any state
        ' is changed.
        If Not Util.ReportCriteriaControlObjectIsExtended(sender) Then
            Throw New SystemException("Object type not supported for " & Me.Name & "." & System.Reflection.MethodBase.GetCurrentMethod.Name & ".")
        End If

        ' The sender is kept so that later Save and Save As calls go through
        ' SaveUsingCriterialControl.
        Me._ParentControl = sender
        Me.BbiSaveLayout.Caption = "Save"

        crit = DirectCast(sender, IReportCriteriaControl)
        critex = DirectCast(sender, IReportCriteriaControlExtended)

        With crit
            Me.SetDisplayType(displayType)
            Me.GridTitleName = .ReportTitle
            If .LoadedReportCriteria Is Nothing Then
                Me.Comments = String.Empty
            Else
                Me.Comments = .LoadedReportCriteria.CriteriaDescription
            End If
        End With

        With critex
            Select Case .DataSourceGetMethod
                ' On-demand data uses RefreshDataMethod, which must already be set. Without it,
                ' RefreshDataAsync exits and nothing loads.
                Case IReportCriteriaControlExtended.DataSourceGetMethodIndex.DataSourceOnDemand
                    Dim tmp As IReportCriteriaControl = crit
                    Dim layoutString As String = String.Empty
                    If tmp.LoadedReportCriteria IsNot Nothing Then
                        Select Case displayType
                            Case PivotReportingTemplate.DisplayTypeIndex.PivotGrid, PivotReportingTemplate.DisplayTypeIndex.PivotGridWithChart
                                layoutString = tmp.LoadedReportCriteria.PivotGridLayoutXml
                                ' The active control is set explicitly along with the layout
                                ' chosen for the display type.
                                Me.mActiveControl = Me.mPivotChartControl

                            Case PivotReportingTemplate.DisplayTypeIndex.ChartArea
                                layoutString = tmp.LoadedReportCriteria.GridLayoutXml
                                Me.mActiveControl = Me.mGridControl

                        End Select
                    End If
                    If layoutString <> String.Empty Then
                        Await Me.RefreshDataAsync(Sub() Me.RestoreLayout(layoutString))
                    Else
                        Await Me.RefreshDataAsync(Nothing)
                    End If
                ' The criteria control's query runs on the background worker. The completion
                ' handler binds the rows and applies the business object's stored layout.
                Case IReportCriteriaControlExtended.DataSourceGetMethodIndex.SQLStringSupplied
                    Dim loadDataWorkerArgs As New PivotLoadDataWorkerArgs
                    loadDataWorkerArgs.SqlQuery = .GetSqlQueryString
                    loadDataWorkerArgs.IsCustomQuery = .IsCustomQuery
                    Me.ShowLoadingImage()
                    ' RunWorkerAsync throws if the worker is already busy; the IsBusy check at the
                    ' start of this method guards against that case.
                    Me.LoadDataWorker.RunWorkerAsync(loadDataWorkerArgs)
            End Select
        End With
    End Function

End Class
