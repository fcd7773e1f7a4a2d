' Hosts a list screen's grid and drives its data loading, layout persistence, record commands,
' printing and tooltips. RefreshData collects filter arguments and fetches rows, either directly
' or on mRefreshDataWorker, and BindGridData binds them. GridRefreshArguments carries the filter,
' the key to refocus and any worker exception from the fetch to the bind. Buttons, menu items,
' navigator buttons and keys all route through RecordAdd, RecordEdit and RecordDelete, whose Show
' methods derived screens override. Layout is saved to the registry, a file or custom handlers,
' and an IsClosed flag plus a pending-arguments field coordinate overlapping, cancelled and
' late-finishing loads.
Imports System.ComponentModel
Imports DevExpress.Utils
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraWaitForm
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports Torvovia.Reporting

Partial Class BaseListControl
    Inherits RsBaseControl
    Implements IFormListHelper
    Implements ISupportInitialize
    Implements IToolTipControlClient

#Region "Designer Controls"

    Protected WithEvents btnAdd As SimpleButton
    Public WithEvents GroupControlBottom As GroupControl
    Public WithEvents GroupControlMaintainButtons As GroupControl
    Public WithEvents pbLoadingImage As PictureBox
#End Region

#Region "Events"
#End Region

#Region "System Arguments"

    ''' <summary>
    ''' Reassigned whenever mSysArgs is set, so it always follows the current system arguments and
    ''' is cleared when they are set to Nothing.
    ''' </summary>
    Protected Friend WithEvents objObjectEvents As IObjectEvents

    <Browsable(False)>
    Public Property ObjectChangedEventProcessing As Boolean

    ''' <summary>
    ''' Being WithEvents, assigning this field attaches _securityManager_SecurityApplied. Unlike
    ''' objObjectEvents, it is taken only on the first non-Nothing assignment of mSysArgs and then
    ''' kept until mSysArgs is set to Nothing.
    ''' </summary>
    Private WithEvents _securityManager As IObjectWalkerSecurityManager

    Protected Property mSysArgs As ISystemArguments
        Get
            Return __SysArgs
        End Get
        Set(value As ISystemArguments)
            __SysArgs = value
            If value Is Nothing Then
                objObjectEvents = Nothing
                _securityManager = Nothing
                Return
            End If
            objObjectEvents = value.ObjectEvents
            If _securityManager Is Nothing Then
                _securityManager = value.CoreApp.ObjectWalker.SecurityManager
            End If
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Defaults are assigned before InitializeComponent, so any property values the designer sets
    ''' there are applied afterwards and win over these.
    ''' </summary>
    Public Sub New()

        mUseThreading = False
        mIgnoreObjectEvents = False
        mShowGroupByBox = True
        mAllowMultiSelect = False
        mHideAllButtons = False
        mGridEditable = False
        mAfterSortFocusFirstRow = True
        mGridLayoutPreserve = GridLayoutPeserveOption.Off
        mGridLayoutPreserveCustomizedOptions = False
        mCustomLayoutLoaded = False
        mIsGridLayoutBeingReset = False
        mShowToolTips = True
        _UsesDeletedDate = True
        _AllowReactivateDeletedItem = True
        _ShowDeletedDateControls = True
        mDeletedDateFieldName = "Deleted Date"
        mDeletedDate = Today
        _ApplyGridViewRowStyle = False
        mAllowEnforcedDelete = False
        IsClosed = False
        mMode = Application.ListFormMode.Normal
        mAutoRefreshOnFilterChanged = True
        mShowFilters = True
        mEditOnRecordDoubleClick = True
        mConfirmDelete = True
        mEnableAutoDataLoading = False
        mReadOnly = False
        mShowGridButtons = True
        mShowRefreshButton = True
        mShowSaveButton = False
        mShowAddButton = True
        mShowEditButton = True
        mShowDeleteButton = True
        mShowPrintButton = True
        mShowPrintPreviewButton = True
        mShowExportButton = True
        mAllowCancelThreadedLoad = True
        mUpdateMethod = UpdateMethodIndex.UserClicksSave
        _ShowTopPanel = True
        _GridEditAddMethod = GridEditAddMethodIndex.NewGridRow
        mPreserveGridLayoutOnRefresh = True
        _UseDataObjectAsSource = True
        mInitializing = False
        FilterAreaCaptionHeight = 24
        LastFilterAreaCaptionHeight = 24

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        mRefreshDataWorker = New System.ComponentModel.BackgroundWorker
        ' The embedded navigator's ButtonClick has no Handles clause, so it is attached here,
        ' once, after InitializeComponent has created gridList.
        AddHandler Me.gridList.EmbeddedNavigator.ButtonClick, AddressOf Me.gridList_ButtonClick

    End Sub

    ''' <summary>
    ''' Public entry point: it rejects a Nothing argument before handing over to InitCommon.
    ''' </summary>
    Public Overridable Sub Init(sysArgs As ISystemArguments)

        If sysArgs Is Nothing Then Throw New ArgumentNullException(NameOf(sysArgs))
        InitCommon(sysArgs)

    End Sub

    ''' <summary>
    ''' The base version always throws, so every derived list must override InitCommon or Init will
    ''' fail.
    ''' </summary>
    Protected Overridable Sub InitCommon(sysArgs As ISystemArguments)

        Throw New NotImplementedException("InitCommon must be Overridden in your Inherited Class.")

    End Sub

#Region "Data Refresh Methods"

    ''' <summary>
    ''' Created in the constructor; being WithEvents, that assignment attaches the DoWork and
    ''' RunWorkerCompleted handlers below.
    ''' </summary>
    Protected WithEvents mRefreshDataWorker As BackgroundWorker

    ''' <summary>
    ''' Asks the screen for its filter (FetchGridArguments), then loads the grid from DataObject,
    ''' or from a FetchDataSource handler: on the worker when UseThreadedDataLoad is set, otherwise
    ''' at once. AfterRefreshData is raised once the rows are bound.
    ''' </summary>
    Public Overridable Sub RefreshData()
        ' Any refresh asked for in the designer, after Close or Dispose, or before system
        ' arguments exist is silently ignored.
        If Me.DesignMode OrElse Me.IsClosed OrElse mSysArgs Is Nothing Then Exit Sub
        ' The coalescing If prefers a key queued by CheckForChangesAndRefreshData over the current
        ' selection. The queued key is cleared at once, so it is used by one refresh only.
        Dim args As New GridRefreshArguments With {.PreserveGridLayout = Me.PreserveGridLayoutOnRefresh,
                                                    .SelectedKeyValueToSet = If(mFindRowHandleByIdValue, Me.SelectedKeyValue)}
        mFindRowHandleByIdValue = Nothing
        RaiseEvent FetchGridArguments(Me, args)
        ' A FetchGridArguments handler may supply FilterArgs; only when none did is a default
        ' filter built from DataObject.
        If args.FilterArgs Is Nothing AndAlso Me.DataObject IsNot Nothing Then args.FilterArgs = Me.DataObject.CreateInstanceOfFilterArguments()
        If Me.UseThreadedDataLoad Then
            ' A refresh asked for while a load runs is started when that load completes.
            If mRefreshDataWorker.IsBusy Then
                mPendingGridRefreshArgs = args
                Exit Sub
            End If
            Me.loadingGroup.Visible = True
            Me.loadingGroup.BringToFront()
            ' Set on every start so CancelThreadedLoad_Click and Close can call CancelAsync
            ' without an exception.
            mRefreshDataWorker.WorkerSupportsCancellation = True
            mRefreshDataWorker.RunWorkerAsync(args)
        Else
            ' Unthreaded, FetchDataSource handlers and the DataObject query run on the UI thread
            ' and any exception goes straight to the caller.
            args.Argument = Me.FetchGridData(args)
            Me.BindGridData(args)
        End If
    End Sub

    ''' <summary>
    ''' Called from both load paths. In the threaded path it runs on the worker thread, so
    ''' FetchDataSource handlers raised here must not touch controls.
    ''' </summary>
    Private Function FetchGridData(ByVal args As GridRefreshArguments) As Object
        Dim data As Object = Nothing
        RaiseEvent FetchDataSource(Me, args, data)
        ' The DataObject query is only a fallback, used when no handler produced data and
        ' _UseDataObjectAsSource is on.
        If data Is Nothing AndAlso _UseDataObjectAsSource AndAlso Me.DataObject IsNot Nothing Then
            data = Me.DataObject.FetchListForGrid(args.FilterArgs)
        End If
        Return data
    End Function

    ''' <summary>
    ''' Always runs on the UI thread: directly from RefreshData, or from RunWorkerCompleted after a
    ''' threaded fetch.
    ''' </summary>
    Private Sub BindGridData(ByVal args As GridRefreshArguments)
        Dim data As Object = args.Argument
        RaiseEvent BeforeDataSourceIsBoundToGrid(Me, data)
        ' The layout is captured before the data source is swapped and put back afterwards, so
        ' column order, widths and sorting survive the rebind.
        If args.PreserveGridLayout Then args.SaveGridLayoutInMemory(Me.gvList)
        mGridDataSource = data
        Me.gridList.DataSource = data
        If args.PreserveGridLayout Then args.RestoreGridLayoutInMemory(Me.gvList)
        ' Reapplied because rebinding or restoring a layout can change the group panel setting.
        Me.gvList.OptionsView.ShowGroupPanel = Me.ShowGroupByBox
        ' A list of keys, as multi-select gives, is not refocused; only a single key is passed to
        ' MoveToRowById.
        If args.SelectedKeyValueToSet IsNot Nothing AndAlso Not TypeOf args.SelectedKeyValueToSet Is IList Then
            Me.MoveToRowById(args.SelectedKeyValueToSet)
        End If
        Me.ReactivateDeletedControlsRefresh()
        RaiseEvent AfterRefreshData(Me)
    End Sub

    ''' <summary>
    ''' Exceptions are caught and stored in args.ex rather than left to the worker, and are rethrown
    ''' on the UI thread in the completion handler.
    ''' </summary>
    Private Sub mRefreshDataWorker_DoWork(sender As Object, e As DoWorkEventArgs) Handles mRefreshDataWorker.DoWork
        Dim args As GridRefreshArguments = CType(e.Argument, GridRefreshArguments)
        Try
            args.Argument = Me.FetchGridData(args)
        Catch ex As Exception
            args.ex = ex
        End Try
        e.Result = args
    End Sub

    Private Sub mRefreshDataWorker_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs) Handles mRefreshDataWorker.RunWorkerCompleted
        ' Hidden before the disposed check so the panel never stays up. After Close or Dispose,
        ' even a pending request is dropped.
        Me.loadingGroup.Visible = False
        If Me.IsDisposed OrElse Me.IsClosed Then Exit Sub
        Try
            ' Both failure routes, the worker's own Error and the stored args.ex, end in ShowErr,
            ' and the grid keeps its previous rows.
            If e.Error IsNot Nothing Then Throw e.Error
            Dim args As GridRefreshArguments = CType(e.Result, GridRefreshArguments)
            If args.ex IsNot Nothing Then Throw args.ex
            ' A cancelled load leaves the rows already shown.
            If Not mRefreshDataWorker.CancellationPending Then Me.BindGridData(args)
        Catch ex As Exception
            Me.ShowErr(Reflection.MethodBase.GetCurrentMethod().Name, ex)
        End Try
        ' Runs even after a failed or cancelled load, so a refresh requested meanwhile still
        ' happens. RunWorkerAsync also resets CancellationPending for the new run.
        If mPendingGridRefreshArgs IsNot Nothing Then
            Dim pending As GridRefreshArguments = mPendingGridRefreshArgs
            mPendingGridRefreshArgs = Nothing
            Me.loadingGroup.Visible = True
            mRefreshDataWorker.RunWorkerAsync(pending)
        End If
    End Sub

    Private Sub CancelThreadedLoad_Click(sender As Object, e As EventArgs) Handles btnCancelThreadedLoad.Click, svgCancelLoading.Click
        ' A cancel click when no load runs, or when AllowCancelThreadedLoad is off, does nothing.
        If Me.AllowCancelThreadedLoad AndAlso mRefreshDataWorker.IsBusy Then mRefreshDataWorker.CancelAsync()
    End Sub

    ''' <summary>
    ''' Reloads the grid after a change made elsewhere, keeping the changed record (the first
    ''' of values when it is a list) focused. Nothing happens while IgnoreObjectEvents is set or
    ''' a grid save is running.
    ''' </summary>
    Public Sub CheckForChangesAndRefreshData(Optional ByVal values As Object = Nothing, Optional ByVal keyFieldName As String = "")
        ' GridUpdateInProgress stops a save of this grid from reloading the grid while its own
        ' change notifications arrive.
        If Me.IgnoreObjectEvents OrElse Me.GridUpdateInProgress OrElse Me.IsDisposed Then Exit Sub
        If TypeOf values Is IList Then
            ' Only the first key is kept. For example, values {12, 15} focuses 12, and an empty
            ' list queues Nothing, so RefreshData falls back to the current selection.
            mFindRowHandleByIdValue = If(CType(values, IList).Count > 0, CType(values, IList)(0), Nothing)
        Else
            mFindRowHandleByIdValue = values
        End If
        Me.RefreshData()
    End Sub

    ''' <summary>
    ''' Takes the rows with the given key (or list of keys) out of the grid's table without
    ''' touching the database; keyFieldName defaults to KeyFieldName.
    ''' </summary>
    Public Sub BaseRowRemoveById(ByVal values As Object, Optional ByVal keyFieldName As String = "")
        ' Only DataTable or DataView sources can be edited; any other source makes this a no-op.
        Dim table As DataTable = TryCast(Me.gridList.DataSource, DataTable)
        If table Is Nothing AndAlso TypeOf Me.gridList.DataSource Is DataView Then table = CType(Me.gridList.DataSource, DataView).Table
        If table Is Nothing OrElse values Is Nothing Then Exit Sub
        If keyFieldName = "" Then keyFieldName = Me.KeyFieldName
        ' A single value is wrapped so one loop serves both forms; values 7 becomes {7}.
        Dim keys As IList = If(TypeOf values Is IList, CType(values, IList), New Object() {values})
        ' Select() returns a snapshot array, so rows can be removed inside the loop without
        ' disturbing the enumeration.
        For Each row As DataRow In table.Select()
            ' Deleted rows are skipped because their current values cannot be read. Keys compare
            ' with Equals on boxed values, so an Integer 5 does not match a Long 5 column value
            ' and the type must match the column.
            If row.RowState <> DataRowState.Deleted AndAlso keys.Cast(Of Object).Any(Function(k) k IsNot Nothing AndAlso k.Equals(row(keyFieldName))) Then
                ' Rows.Remove drops the row outright instead of marking it Deleted, so GetChanges,
                ' HasChanges and saves see nothing.
                table.Rows.Remove(row)
            End If
        Next
        Me.ReactivateDeletedControlsRefresh()
    End Sub

    ''' <summary>
    ''' Numbers the visible columns 0, 1, 2... in their present order, closing gaps left by
    ''' hidden columns.
    ''' </summary>
    Public Sub VisibleColumnIndexesReset()
        Dim index As Integer = 0
        ' ToList takes a copy, because setting VisibleIndex reorders VisibleColumns while it is
        ' being walked. Visible indexes 0, 2 and 5 become 0, 1 and 2.
        For Each col As DevExpress.XtraGrid.Columns.GridColumn In Me.gvList.VisibleColumns.ToList()
            col.VisibleIndex = index
            index += 1
        Next
    End Sub

#End Region

#Region "Grid Layout"

    ''' <summary>
    ''' Restores the layout saved under GridLayoutKey, as GridLayoutPreserve says.
    ''' </summary>
    Public Sub LoadGridLayout(ByVal sysArgs As ISystemArguments)
        ' GridLayoutPreserve Off, or any value not listed, restores nothing and leaves
        ' CustomLayoutLoaded as it was.
        Select Case Me.GridLayoutPreserve
            Case GridLayoutPeserveOption.Custom
                RaiseEvent CustomRestoreGridLayout(Me, Me.gvList)
            Case GridLayoutPeserveOption.SaveToAppUserRegistry, GridLayoutPeserveOption.SaveToFile
                If Not String.IsNullOrEmpty(Me.GridLayoutKey) Then
                    If UIHelper.RestoreXtraGridLayout(Me.gvList, sysArgs, Me.GridLayoutKey, Me.GridLayoutPreserve, Me.GridLayoutPreserveCustomizedOptions) Then
                        ' Set only when UIHelper reports a layout was actually restored, not
                        ' merely when a key exists.
                        Me.CustomLayoutLoaded = True
                    End If
                End If
        End Select
    End Sub

    Public Sub SaveGridLayout()
        ' Suppressed between BeginInit and EndInit, in the designer, before system arguments
        ' exist, and while ResetGridLayout clears the columns, so an empty layout cannot overwrite
        ' the stored one.
        If Me.mInitializing OrElse Me.DesignMode OrElse mSysArgs Is Nothing OrElse Me.IsGridLayoutBeingReset Then Exit Sub
        Select Case Me.GridLayoutPreserve
            Case GridLayoutPeserveOption.Custom
                RaiseEvent CustomSaveGridLayout(Me, Me.gvList)
            Case GridLayoutPeserveOption.SaveToAppUserRegistry, GridLayoutPeserveOption.SaveToFile
                ' No layout is saved while the view has no columns, for example before the first
                ' bind.
                If Not String.IsNullOrEmpty(Me.GridLayoutKey) AndAlso Me.gvList.Columns.Count > 0 Then
                    UIHelper.SaveXtraGridLayout(Me.gvList, mSysArgs, Me.GridLayoutKey, Me.GridLayoutPreserve)
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Forgets the saved layout and rebuilds the columns from the data.
    ''' </summary>
    Public Sub ResetGridLayout()
        ' Raising this flag makes SaveGridLayout ignore the column changes caused by clearing, and
        ' Finally lowers it even if deleting the stored layout throws.
        mIsGridLayoutBeingReset = True
        Try
            Select Case Me.GridLayoutPreserve
                Case GridLayoutPeserveOption.SaveToAppUserRegistry
                    ' The registry entry is overwritten with an empty string rather than removed.
                    If Not String.IsNullOrEmpty(Me.GridLayoutKey) Then mSysArgs.CoreApp.CurrentAppUser.UserRegistrySetText("XtraGridLayout", Me.GridLayoutKey, "")
                Case GridLayoutPeserveOption.SaveToFile
                    If Not String.IsNullOrEmpty(Me.GridLayoutKey) Then IO.File.Delete(IO.Path.Combine(UIHelper.UserLayoutSettingsFolder, Me.GridLayoutKey & "_gridlayout.xml"))
            End Select
            Me.CustomLayoutLoaded = False
            ' With no columns left, the next bind builds them fresh from the data instead of
            ' reusing the old set.
            Me.gvList.Columns.Clear()
            Me.RefreshData()
        Finally
            mIsGridLayoutBeingReset = False
        End Try
    End Sub

#End Region

#Region "Record Handling"

    ''' <summary>
    ''' A new record: a new grid row on an editable grid that adds rows in place, otherwise the
    ''' record's edit form (EditRecordShow with no key).
    ''' </summary>
    Public Overridable Sub RecordAdd()
        ' Hiding the Add button also blocks Insert, the navigator's Append and the menu item,
        ' since all of them come through here.
        If Me.ReadOnly OrElse Not Me.ShowAddButton Then Exit Sub
        ' Only an editable grid using NewGridRow adds in place; every other combination opens the
        ' edit form with empty KeyValues.
        If Me.GridEditable AndAlso Me.GridEditAddMethod = GridEditAddMethodIndex.NewGridRow Then
            Me.gvList.AddNewRow()
        Else
            Me.EditRecordShow(Me, New EditRecordShowArguments)
        End If
    End Sub

    ''' <summary>
    ''' Opens the focused (or selected) record: EditRecord handlers first, then EditRecordShow
    ''' unless a handler set Handled.
    ''' </summary>
    Public Overridable Sub RecordEdit()
        ' ReadOnly is not checked, so records can still be opened on a read-only list.
        Dim keys As Object = Me.SelectedKeyValue
        ' Both Nothing and an empty multi-select list count as no selection.
        If keys Is Nothing OrElse (TypeOf keys Is IList AndAlso CType(keys, IList).Count = 0) Then Exit Sub
        Dim args As New EditRecordArguments With {.KeyValues = keys}
        ' Handlers that set Handled take over opening the record, and EditRecordShow is skipped.
        RaiseEvent EditRecord(Me, args)
        If Not args.Handled Then Me.EditRecordShow(Me, New EditRecordShowArguments With {.KeyValues = keys})
    End Sub

    ''' <summary>
    ''' Deletes the focused (or selected) records through DeleteRecordShow; new grid rows are
    ''' just dropped.
    ''' </summary>
    Public Overridable Sub RecordDelete()
        If Me.ReadOnly OrElse Not Me.ShowDeleteButton Then Exit Sub
        Dim keys As Object = Me.GetKeyValuesForDelete()
        If keys Is Nothing OrElse (TypeOf keys Is IList AndAlso CType(keys, IList).Count = 0) Then Exit Sub
        Dim args As New DeleteRecordShowArguments With {.KeyValues = keys}
        ' Unlike RecordEdit, no Handled check follows, so DeleteRecordShow always runs and gets
        ' the same args object handlers have just seen.
        RaiseEvent DeleteRecord(Me, args)
        Me.DeleteRecordShow(Me, args)
    End Sub

    ''' <summary>
    ''' Opens the edit form of the record in e.KeyValues (a new record when Nothing). The list
    ''' screens override it.
    ''' </summary>
    Public Overridable Sub EditRecordShow(ByVal sender As Object, ByVal e As EditRecordShowArguments)
    End Sub

    ''' <summary>
    ''' Deletes the records in e.KeyValues. The list screens override it.
    ''' </summary>
    Public Overridable Sub DeleteRecordShow(ByVal sender As Object, ByVal e As DeleteRecordShowArguments)
    End Sub

    ''' <summary>
    ''' Saves the edits of an editable grid; True when nothing is left unsaved. The list
    ''' screens with editable grids override it.
    ''' </summary>
    Public Overridable Function HandleGridSave() As Boolean
        ' The base version has nothing to save and reports success, which also lets
        ' AskToSaveChanges return Yes.
        Return True
    End Function

    ''' <summary>
    ''' Checks a grid row before it is accepted; e.Valid = False keeps the row open. The list
    ''' screens override it.
    ''' </summary>
    Public Overridable Sub OnValidateGridRow(ByVal view As GridView, ByVal row As DataRow, ByVal e As ValidateRowEventArgs)
    End Sub

    ''' <summary>
    ''' Landscape is chosen from all columns, hidden ones included; five or more columns give
    ''' landscape.
    ''' </summary>
    Public Overridable Sub PrintGrid(ByVal previewFirst As Boolean)
        Me.BasePrintGrid(previewFirst, New BeforeGridPrintEventArguments With {.Landscape = Me.gvList.Columns.Count > 4})
    End Sub

    ''' <summary>
    ''' Prints or previews the grid with the title, criteria and footer of e. BeforeGridPrint
    ''' handlers may change them, or set Handled to print it themselves.
    ''' </summary>
    Public Sub BasePrintGrid(ByVal previewFirst As Boolean, ByVal e As BeforeGridPrintEventArguments)
        ' Handlers may change the title, criteria, footer or Landscape before the link is built,
        ' or set Handled to skip all printing here.
        RaiseEvent BeforeGridPrint(Me, e)
        If e.Handled Then Exit Sub
        ' Kept in a field because the header and footer handlers read it while CreateDocument
        ' builds the pages.
        mCurrentBeforeGridPrintEventArguments = e
        ' A new PrintingSystem on each call, so a preview left open keeps its own document.
        Dim link As New PrintableComponentLink(New PrintingSystem()) With {.Component = Me.gridList, .Landscape = e.Landscape}
        AddHandler link.CreateReportHeaderArea, AddressOf Me.PrintLink_CreateReportHeaderArea
        AddHandler link.CreateReportFooterArea, AddressOf Me.PrintLink_CreateReportFooterArea
        link.CreateDocument()
        If previewFirst Then
            Dim frm As New ReportPreviewForm(mSysArgs, My.Resources.Printers2)
            frm.ReportName = e.Title
            frm.PrintingSystem = link.PrintingSystem
            frm.Show()
        Else
            link.PrintDlg()
        End If
    End Sub

    ''' <summary>
    ''' Empty optional parts add no line. Title plus subtitle plus criteria gives three lines, three
    ''' pieces when split on line feeds, so the box is 20 × (3 + 1) = 80 high.
    ''' </summary>
    Private Sub PrintLink_CreateReportHeaderArea(sender As Object, e As CreateAreaEventArgs)
        With mCurrentBeforeGridPrintEventArguments
            Dim text As String = .Title
            If .SubTitle <> "" Then text &= vbCrLf & .SubTitle
            If .UserName <> "" Then text &= vbCrLf & "Printed By: " & .UserName
            If .ShowDateTimePrinted Then text &= vbCrLf & "Printed On " & .DatePrinted.ToString(.DatePrintedFormat)
            If .Criteria <> "" Then text &= vbCrLf & "Criteria: " & .Criteria
            e.Graph.Font = .TitleFont
            e.Graph.DrawString(text, Color.Black, New RectangleF(0, 0, e.Graph.ClientPageSize.Width, 20 * (text.Split(CChar(vbLf)).Length + 1)), BorderSide.None)
        End With
    End Sub

    Private Sub PrintLink_CreateReportFooterArea(sender As Object, e As CreateAreaEventArgs)
        With mCurrentBeforeGridPrintEventArguments
            ' No footer text means no footer area is drawn.
            If .FooterText = "" Then Exit Sub
            e.Graph.Font = .FooterTextFont
            e.Graph.DrawString(.FooterText, Color.Black, New RectangleF(0, 0, e.Graph.ClientPageSize.Width, 20), BorderSide.None)
        End With
    End Sub

    Public Sub ExportGrid()
        Dim errMsg As String = ""
        ' A failed export with an empty message shows nothing to the user.
        If Not UIHelper.ExportDevexpressGrid(Me.gridList, errMsg) AndAlso errMsg <> "" Then Me.MessageBoxShowErr(errMsg)
    End Sub

    ''' <summary>
    ''' When the grid has unsaved edits, asks whether to save them: Yes saves (Cancel when the
    ''' save fails), No drops them. Returns No when there is nothing to save.
    ''' </summary>
    Public Function AskToSaveChanges(Optional ByVal caption As String = "") As MsgBoxResult
        ' Only DataTable or DataView sources are checked; any other source is reported as having
        ' nothing to save.
        Dim table As DataTable = TryCast(Me.gridList.DataSource, DataTable)
        If table Is Nothing AndAlso TypeOf Me.gridList.DataSource Is DataView Then table = CType(Me.gridList.DataSource, DataView).Table
        If table Is Nothing OrElse table.GetChanges() Is Nothing Then Return MsgBoxResult.No
        Dim answer As MsgBoxResult = MsgBox("Do you want to save your changes?", MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Question, caption)
        ' Yes turns into Cancel when HandleGridSave reports failure, so callers can keep the
        ' screen open. No and Cancel are returned as answered.
        If answer = MsgBoxResult.Yes AndAlso Not Me.HandleGridSave() Then Return MsgBoxResult.Cancel
        Return answer
    End Function

    ''' <summary>
    ''' Stops a running load and keeps the grid layout; the host form calls it when it closes.
    ''' </summary>
    Public Overridable Sub Close()
        ' Repeat calls return at once, so the layout is saved only once.
        If Me.IsClosed Then Exit Sub
        ' Saved before IsClosed is set; a load finishing afterwards sees IsClosed and neither
        ' binds nor starts a pending refresh.
        Me.SaveGridLayout()
        Me.IsClosed = True
        If mRefreshDataWorker IsNot Nothing AndAlso mRefreshDataWorker.IsBusy Then mRefreshDataWorker.CancelAsync()
    End Sub

    Public Function GetKeyValueFromRow(ByVal rowHandle As Integer) As Object
        ' Group rows, invalid handles and a missing KeyFieldName all give Nothing rather than an
        ' exception.
        If Not Me.gvList.IsDataRow(rowHandle) OrElse String.IsNullOrEmpty(Me.KeyFieldName) Then Return Nothing
        Return Me.gvList.GetRowCellValue(rowHandle, Me.KeyFieldName)
    End Function

    Protected Sub ShowErr(ByVal methodName As String, ByVal ex As Exception)
        ' Without system arguments, a plain message box is used. Otherwise the report names the
        ' runtime type, so a derived list shows its own class name before the method.
        If mSysArgs Is Nothing Then
            Me.MessageBoxShowErr(ex, Me)
        Else
            mSysArgs.ShowErr(Me, Me.GetType.Name & "." & methodName, ex)
        End If
    End Sub

#End Region

#Region "Grid Properties"

    <Browsable(False)>
    Public ReadOnly Property Grid As DevExpress.XtraGrid.GridControl
        Get
            Return Me.gridList
        End Get
    End Property

    <Browsable(False)>
    Public Property GridView As GridView
        Get
            Return Me.gvList
        End Get
        Set(value As GridView)
            ' gvList is WithEvents, so assigning a new view moves every gvList handler in this
            ' class to that view.
            Me.gvList = value
        End Set
    End Property

    <Browsable(False)>
    Public ReadOnly Property FocusedRowHandle As Integer
        Get
            Return Me.gvList.FocusedRowHandle
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property IsInitializing As Boolean
        Get
            Return mInitializing
        End Get
    End Property

    <DefaultValue(True)>
    Public Property ShowGroupByBox As Boolean
        Get
            Return mShowGroupByBox
        End Get
        Set(value As Boolean)
            mShowGroupByBox = value
            ' Applied to the view at once, and BindGridData applies it again after every bind.
            Me.gvList.OptionsView.ShowGroupPanel = value
        End Set
    End Property

    <DefaultValue(True)>
    Public Property PreserveGridLayoutOnRefresh As Boolean
        Get
            Return mPreserveGridLayoutOnRefresh
        End Get
        Set(value As Boolean)
            mPreserveGridLayoutOnRefresh = value
        End Set
    End Property

    <DefaultValue(UpdateMethodIndex.UserClicksSave)>
    Public Property UpdateMethod As UpdateMethodIndex
        Get
            Return mUpdateMethod
        End Get
        Set(value As UpdateMethodIndex)
            mUpdateMethod = value
        End Set
    End Property

    Public Property GridEditAddMethod As GridEditAddMethodIndex
        Get
            Return _GridEditAddMethod
        End Get
        Set(value As GridEditAddMethodIndex)
            _GridEditAddMethod = value
        End Set
    End Property

    ''' <summary>
    ''' The grid column that holds the parent record's key in a master/detail list.
    ''' </summary>
    <DefaultValue("")>
    Public Property ParentKeyColumnName As String
        Get
            Return mParentKeyColumnName
        End Get
        Set(value As String)
            mParentKeyColumnName = value
        End Set
    End Property

    ''' <summary>
    ''' Picture shown while a threaded load runs.
    ''' </summary>
    Public Property LoadingImage As Image
        Get
            Return Me.pbLoadingImage.Image
        End Get
        Set(value As Image)
            Me.pbLoadingImage.Image = value
        End Set
    End Property

    Public Property LoadingImageSizeMode As PictureBoxSizeMode
        Get
            Return Me.pbLoadingImage.SizeMode
        End Get
        Set(value As PictureBoxSizeMode)
            Me.pbLoadingImage.SizeMode = value
        End Set
    End Property

    ''' <summary>
    ''' Height of the filter group's caption; clicking the caption folds the filters to it.
    ''' </summary>
    <DefaultValue(24)>
    Public Property FilterAreaCaptionHeight As Integer
        Get
            Return _FilterAreaCaptionHeight
        End Get
        Set(value As Integer)
            ' Only stored; the new height takes effect on the next collapse or caption click.
            _FilterAreaCaptionHeight = value
        End Set
    End Property

    ''' <summary>
    ''' Height of the filter group before it was folded, restored by the next click.
    ''' </summary>
    <Browsable(False)>
    Public Property LastFilterAreaCaptionHeight As Integer
        Get
            Return _LastFilterAreaCaptionHeight
        End Get
        Set(value As Integer)
            _LastFilterAreaCaptionHeight = value
        End Set
    End Property

#End Region

#Region "Child Grid Support"

    ''' <summary>
    ''' True when the grid's table has rows added, changed or deleted since it was loaded or saved.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property HasChanges As Boolean
        Get
            Dim table As DataTable = TryCast(Me.gridList.DataSource, DataTable)
            If table Is Nothing AndAlso TypeOf Me.gridList.DataSource Is DataView Then table = CType(Me.gridList.DataSource, DataView).Table
            ' GetChanges returns Nothing when no row is added, modified or deleted, which is what
            ' makes this False.
            Return table IsNot Nothing AndAlso table.GetChanges() IsNot Nothing
        End Get
    End Property

    ''' <summary>
    ''' Puts the parent record's key into ParentKeyColumnName of the new rows, once the parent is
    ''' saved and has its key; the rows were added with -1 there.
    ''' </summary>
    Public Sub PopulateParentKeyColumnData(ByVal parentId As Object)
        Dim table As DataTable = TryCast(Me.gridList.DataSource, DataTable)
        If table Is Nothing AndAlso TypeOf Me.gridList.DataSource Is DataView Then table = CType(Me.gridList.DataSource, DataView).Table
        ' Without a DataTable or DataView source, or without ParentKeyColumnName, nothing is
        ' written.
        If table Is Nothing OrElse String.IsNullOrEmpty(Me.ParentKeyColumnName) Then Exit Sub
        For Each row As DataRow In table.Rows
            ' Only Added rows are touched, so existing children keep their parent key.
            If row.RowState = DataRowState.Added Then row(Me.ParentKeyColumnName) = parentId
        Next
    End Sub

    ''' <summary>
    ''' The value of fieldName in the focused row, or ifNull when there is none.
    ''' </summary>
    Public Function GetSelectedFieldValue(Of T)(ByVal fieldName As String, ByVal ifNull As T) As T
        ' When the focus is on a group row or no row, ifNull is returned without reading a cell.
        If Not Me.gvList.IsDataRow(Me.gvList.FocusedRowHandle) Then Return ifNull
        Return Core.Data.Nz(Of T)(Me.gvList.GetRowCellValue(Me.gvList.FocusedRowHandle, fieldName), ifNull)
    End Function

    ''' <summary>
    ''' The rows the grid shows now, after its filter, in the order shown.
    ''' </summary>
    Public Function GetFilteredData() As DataTable
        Dim table As DataTable = TryCast(Me.gridList.DataSource, DataTable)
        If table Is Nothing AndAlso TypeOf Me.gridList.DataSource Is DataView Then table = CType(Me.gridList.DataSource, DataView).Table
        If table Is Nothing Then Return Nothing
        ' Clone copies only the schema, so the result holds just the rows imported below.
        Dim rows As DataTable = table.Clone()
        For i As Integer = 0 To Me.gvList.RowCount - 1
            ' Walks visible positions in display order; positions that map to no DataRow, such as
            ' group rows, are skipped.
            Dim row As DataRow = Me.gvList.GetDataRow(Me.gvList.GetVisibleRowHandle(i))
            If row IsNot Nothing Then rows.ImportRow(row)
        Next
        Return rows
    End Function

    ''' <summary>
    ''' The kind of record listed, in words (e.g. "Schedule Log"), for window titles.
    ''' </summary>
    <Browsable(False)>
    Public ReadOnly Property RecordTypeDisplayName As String
        Get
            ' No DataObject gives an empty name rather than Nothing.
            If Me.DataObject Is Nothing Then Return ""
            Return Me.DataObject.ClassNameAsWords
        End Get
    End Property

    <Browsable(False)>
    Public ReadOnly Property DefaultTitle As String
        Get
            Return " List"
        End Get
    End Property

#End Region

#Region "IFormListHelper"

    Public Function MoveFirstRecord() As Object Implements IFormListHelper.MoveFirstRecord
        ' Each move is followed by reading the key of whatever row is then focused, which is
        ' Nothing when that is a group row.
        Me.gvList.MoveFirst()
        Return Me.GetSelectedKeyValue()
    End Function

    Public Function MoveLastRecord() As Object Implements IFormListHelper.MoveLastRecord
        Me.gvList.MoveLast()
        Return Me.GetSelectedKeyValue()
    End Function

    Public Function MoveNextRecord() As Object Implements IFormListHelper.MoveNextRecord
        Me.gvList.MoveNext()
        Return Me.GetSelectedKeyValue()
    End Function

    Public Function MovePreviousRecord() As Object Implements IFormListHelper.MovePreviousRecord
        Me.gvList.MovePrev()
        Return Me.GetSelectedKeyValue()
    End Function

    Public Function FirstRecordId() As Object Implements IFormListHelper.FirstRecordId
        ' Uses the first visible position, so the answer follows the current sort and filter, not
        ' the data source's order.
        Return Me.GetKeyValueFromRow(Me.gvList.GetVisibleRowHandle(0))
    End Function

    Public Function LastRecordId() As Object Implements IFormListHelper.LastRecordId
        ' On an empty grid the index is -1, which maps to no data row, so Nothing comes back.
        Return Me.GetKeyValueFromRow(Me.gvList.GetVisibleRowHandle(Me.gvList.RowCount - 1))
    End Function

    Public Sub MoveToRowById(ByVal value As Object) Implements IFormListHelper.MoveToRowById
        If String.IsNullOrEmpty(Me.KeyFieldName) Then Exit Sub
        ' When no row holds the value, the handle is not a data row and the focus stays where it
        ' was.
        Dim rowHandle As Integer = Me.gvList.LocateByValue(Me.KeyFieldName, value)
        If Me.gvList.IsDataRow(rowHandle) Then Me.gvList.FocusedRowHandle = rowHandle
    End Sub

    Public Function GetCurrentNavigationPosition() As Integer Implements IFormListHelper.GetCurrentNavigationPosition
        ' Position among the visible rows, so it follows the current sort and filter.
        Return Me.gvList.GetVisibleIndex(Me.gvList.FocusedRowHandle)
    End Function

    Public Function GetSelectedKeyValue() As Object Implements IFormListHelper.GetSelectedKeyValue
        Return Me.GetKeyValueFromRow(Me.gvList.FocusedRowHandle)
    End Function

    <Browsable(False)>
    Public ReadOnly Property BoundDataSource As Object Implements IFormListHelper.BoundDataSource
        Get
            Return Me.gridList.DataSource
        End Get
    End Property

#End Region

#Region "ISupportInitialize"

    Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        ' While this is True, SaveGridLayout does nothing, so layout changes made during designer
        ' initialization are not stored.
        mInitializing = True
    End Sub

    Public Sub EndInit() Implements ISupportInitialize.EndInit
        mInitializing = False
    End Sub

#End Region

#Region "Control Events"

    Private Sub btnAdd_Click(sender As Object, e As EventArgs) Handles btnAdd.Click
        Me.RecordAdd()
    End Sub

    Protected Overridable Sub AddRecordMenuItem_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles AddRecordMenuItem.ItemClick
        Me.RecordAdd()
    End Sub

    Private Sub Edit_Click(sender As Object, e As EventArgs) Handles btnEdit.Click, EditRecordMenuItem.ItemClick
        Me.RecordEdit()
    End Sub

    Private Sub Delete_Click(sender As Object, e As EventArgs) Handles btnDelete.Click, DeleteRecordMenuItem.ItemClick
        Me.RecordDelete()
    End Sub

    Private Sub Refresh_Click(sender As Object, e As EventArgs) Handles btnRefresh.Click, RefreshDataMenuItem.ItemClick
        Me.RefreshData()
    End Sub

    Private Sub Print_Click(sender As Object, e As EventArgs) Handles btnPrint.Click, PrintGridMenuItem.ItemClick
        Me.PrintGrid(False)
    End Sub

    Private Sub Preview_Click(sender As Object, e As EventArgs) Handles btnPreview.Click, PrintPreviewGridMenuItem.ItemClick
        Me.PrintGrid(True)
    End Sub

    Private Sub Export_Click(sender As Object, e As EventArgs) Handles btnExport.Click, ExportGridMenuItem.ItemClick
        Me.ExportGrid()
    End Sub

    Private Sub ResetLayoutMenuItem_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles ResetLayoutMenuItem.ItemClick
        Me.ResetGridLayout()
    End Sub

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        ' Posting the open editor and then the current row puts an edit still being typed into the
        ' data before HandleGridSave runs.
        Me.gvList.PostEditor()
        Me.gvList.UpdateCurrentRow()
        Me.HandleGridSave()
    End Sub

    Private Sub gridList_ButtonClick(sender As Object, e As DevExpress.XtraEditors.NavigatorButtonClickEventArgs)
        ' Setting Handled stops the navigator's own append, remove and edit, so these buttons obey
        ' the same checks as the toolbar.
        Select Case e.Button.ButtonType
            Case DevExpress.XtraEditors.NavigatorButtonType.Append
                Me.RecordAdd()
                e.Handled = True
            Case DevExpress.XtraEditors.NavigatorButtonType.Remove
                Me.RecordDelete()
                e.Handled = True
            Case DevExpress.XtraEditors.NavigatorButtonType.Edit
                Me.RecordEdit()
                e.Handled = True
        End Select
    End Sub

    Private Sub BaseListGridPopupMenu_Popup(sender As Object, e As EventArgs) Handles BaseListGridPopupMenu.Popup
        ' Enabling mirrors the guards in RecordAdd, RecordEdit and RecordDelete; Edit ignores
        ' ReadOnly just as RecordEdit does.
        Dim hasRow As Boolean = Me.gvList.IsDataRow(Me.gvList.FocusedRowHandle)
        Me.AddRecordMenuItem.Enabled = Me.ShowAddButton AndAlso Not Me.ReadOnly
        Me.EditRecordMenuItem.Enabled = hasRow AndAlso Me.ShowEditButton
        Me.DeleteRecordMenuItem.Enabled = hasRow AndAlso Me.ShowDeleteButton AndAlso Not Me.ReadOnly
    End Sub

    ''' <summary>
    ''' Folds the filter group to its caption; a click on the caption opens it again.
    ''' </summary>
    Public Sub CollapseFilterArea()
        ' Returning early when already folded keeps LastFilterAreaCaptionHeight from being
        ' overwritten with the caption height.
        If Me.GroupControlFilters.Height <= Me.FilterAreaCaptionHeight Then Exit Sub
        Me.LastFilterAreaCaptionHeight = Me.GroupControlFilters.Height
        Me.GroupControlFilters.Height = Me.FilterAreaCaptionHeight
    End Sub

    Private Sub GroupControlFilters_MouseDown(sender As Object, e As MouseEventArgs) Handles GroupControlFilters.MouseDown
        ' Only clicks on the caption strip count. With a caption of 24 and a group 150 high, a
        ' click at Y 10 stores 150 and folds to 24, and the next such click restores 150.
        If e.Y > Me.FilterAreaCaptionHeight Then Exit Sub
        If Me.GroupControlFilters.Height > Me.FilterAreaCaptionHeight Then
            Me.CollapseFilterArea()
        Else
            Me.GroupControlFilters.Height = Me.LastFilterAreaCaptionHeight
        End If
    End Sub

    Private Sub BaseListControl_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        ' Marks the control closed so a load finishing after disposal neither binds nor starts a
        ' pending refresh.
        Me.IsClosed = True
        If mRefreshDataWorker IsNot Nothing AndAlso mRefreshDataWorker.IsBusy Then mRefreshDataWorker.CancelAsync()
    End Sub

    Private Sub BaseListControl_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.F5 Then
            Me.RefreshData()
            e.Handled = True
        End If
    End Sub

    Private Sub BaseListControl_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        ' Keeps the loading panel in the middle of the list.
        Me.loadingGroup.Location = New Point((Me.Width - Me.loadingGroup.Width) \ 2, (Me.Height - Me.loadingGroup.Height) \ 2)
    End Sub

    Private Sub ToolTipController1_BeforeShow(sender As Object, e As ToolTipControllerShowEventArgs) Handles ToolTipController1.BeforeShow
        ' Tooltip text passes through TranslateText just before it is shown.
        e.ToolTip = Me.TranslateText(e.ToolTip)
    End Sub

    Private Sub _securityManager_SecurityApplied(control As Object, propertyName As String, value As Object) Handles _securityManager.SecurityApplied
        ' Security may hide or disable the Delete button; the deleted-row state is applied on top.
        If control Is Me.btnDelete Then Me.ReactivateDeletedControlsRefresh()
    End Sub

    Private Sub gvList_CellValueChanged(sender As Object, e As CellValueChangedEventArgs) Handles gvList.CellValueChanged
        ' Any cell edit enables Save; nothing in this class disables it again.
        Me.btnSave.Enabled = True
        RaiseEvent CellValueChanged(sender, e)
    End Sub

    Private Sub gvList_Click(sender As Object, e As EventArgs) Handles gvList.Click
        RaiseEvent RecordClicked(Me, Me.gvList.FocusedRowHandle, Me.SelectedKeyValue)
    End Sub

    Private Sub gvList_LayoutChanged(sender As Object, e As EventArgs) Handles gvList.ColumnPositionChanged, gvList.ColumnWidthChanged
        ' Every column move or resize saves at once, subject to SaveGridLayout's guards.
        Me.SaveGridLayout()
    End Sub

    Private Sub gvList_EndSorting(sender As Object, e As EventArgs) Handles gvList.EndSorting
        ' GetVisibleRowHandle(0) can be a group row when the grid is grouped.
        If Me.AfterSortFocusFirstRow Then Me.gvList.FocusedRowHandle = Me.gvList.GetVisibleRowHandle(0)
        Me.SaveGridLayout()
    End Sub

    Private Sub gvList_CustomColumnDisplayText(sender As Object, e As CustomColumnDisplayTextEventArgs) Handles gvList.CustomColumnDisplayText
        RaiseEvent CustomColumnDisplayText(sender, e)
    End Sub

    Private Sub gvList_CustomDrawCell(sender As Object, e As RowCellCustomDrawEventArgs) Handles gvList.CustomDrawCell
        RaiseEvent CustomDrawCell(sender, e)
    End Sub

    Private Sub gvList_DoubleClick(sender As Object, e As EventArgs) Handles gvList.DoubleClick
        Dim rowHandle As Integer = Me.gvList.FocusedRowHandle
        ' Double-clicks on group rows or empty space raise nothing.
        If Not Me.gvList.IsDataRow(rowHandle) Then Exit Sub
        RaiseEvent RecordDoubleClicked(Me, rowHandle, Me.GetKeyValueFromRow(rowHandle))
        ' RecordDoubleClicked is raised even on editable grids, but only non-editable grids open
        ' the record.
        If Me.EditOnRecordDoubleClick AndAlso Not Me.GridEditable Then Me.RecordEdit()
    End Sub

    Private Sub gvList_FocusedRowChanged(sender As Object, e As FocusedRowChangedEventArgs) Handles gvList.FocusedRowChanged
        ' The key is Nothing when the focus moves to a group row.
        RaiseEvent RecordChanged(Me, e.FocusedRowHandle, e.PrevFocusedRowHandle, Me.GetKeyValueFromRow(e.FocusedRowHandle))
        Me.ReactivateDeletedControlsRefresh()
    End Sub

    Private Sub gvList_InitNewRow(sender As Object, e As InitNewRowEventArgs) Handles gvList.InitNewRow
        RaiseEvent InitNewRow(sender, e)
    End Sub

    Private Sub gvList_KeyDown(sender As Object, e As KeyEventArgs) Handles gvList.KeyDown
        ' Editable grids keep Enter, Insert and Delete for in-cell editing.
        If Me.GridEditable Then Exit Sub
        Select Case e.KeyCode
            Case Keys.Enter
                Me.RecordEdit()
            Case Keys.Insert
                Me.RecordAdd()
            Case Keys.Delete
                Me.RecordDelete()
            Case Else
                ' Other keys leave Handled untouched, so the grid still processes them.
                Exit Sub
        End Select
        e.Handled = True
    End Sub

    Private Sub gvList_MouseDown(sender As Object, e As MouseEventArgs) Handles gvList.MouseDown
        If e.Button <> MouseButtons.Right Then Exit Sub
        Dim hitInfo As DevExpress.XtraGrid.Views.Grid.ViewInfo.GridHitInfo = Me.gvList.CalcHitInfo(e.Location)
        ' The row under a right click gets focus first, so Edit and Delete act on the row the user
        ' clicked.
        If hitInfo.InDataRow Then Me.gvList.FocusedRowHandle = hitInfo.RowHandle
        Dim args As New ShowPopupMenuEventArgs(Me.BaseListGridPopupMenu, Me.gridList.PointToScreen(e.Location), hitInfo, hitInfo.InDataRow)
        ' Handlers may swap the menu, move it, or clear ShowPopupMenu to suppress it.
        RaiseEvent ShowPopupMenu(Me, args)
        If args.ShowPopupMenu AndAlso args.Menu IsNot Nothing Then args.Menu.ShowPopup(args.MenuLocation)
    End Sub

    Private Sub gvList_RowUpdated(sender As Object, e As RowObjectEventArgs) Handles gvList.RowUpdated
        ' With RowUpdated each finished row is saved immediately; otherwise saving waits for the
        ' Save button.
        If Me.UpdateMethod = UpdateMethodIndex.RowUpdated Then Me.HandleGridSave()
    End Sub

    Private Sub gvList_ValidateRow(sender As Object, e As ValidateRowEventArgs) Handles gvList.ValidateRow
        RaiseEvent ValidateGridRow(sender, e)
        ' Event handlers run first, then the overridable check; the override is skipped when the
        ' handle has no DataRow.
        Dim row As DataRow = Me.gvList.GetDataRow(e.RowHandle)
        If row IsNot Nothing Then Me.OnValidateGridRow(Me.gvList, row, e)
    End Sub

#End Region

#Region "IToolTipControlClient"

    Public Function GetObjectInfo(point As Point) As ToolTipControlInfo Implements IToolTipControlClient.GetObjectInfo

        Return GetToolTipInfo(point)

    End Function

    Protected Overridable Function GetToolTipInfo(point As Point) As ToolTipControlInfo
        ' Returns no tooltip in the designer or when ShowToolTips is off; a non-empty SuperTip
        ' alone is enough to show one even with no plain text.
        If DesignMode OrElse Not ShowToolTips OrElse
            (ToolTip.Length <= 0 AndAlso Not ShouldSerializeSuperTip()) Then Return Nothing

        Dim info = New ToolTipControlInfo(Me, ToolTip, ToolTipTitle, ToolTipIconType) With {
                .SuperTip = SuperTip
                }

        Return info

    End Function

#Region "SuperTip"

    ''' <summary>
    '''   Determines whether the SuperTip property has to be serialized.
    ''' </summary>
    Friend Function ShouldSerializeSuperTip() As Boolean
        ' Nothing and an empty super tip are both left out of serialization.
        Return SuperTip IsNot Nothing AndAlso Not SuperTip.IsEmpty
    End Function

#End Region


    <Localizable(True), Category("Tooltip")>
    <Editor("DevExpress.XtraEditors.Design.ToolTipContainerUITypeEditor, DevExpress.XtraEditors.v8.2.Design",
            GetType(System.Drawing.Design.UITypeEditor))>
    Public Overridable Property SuperTip As SuperToolTip
        Get
            Return mSuperTip
        End Get
        Set(value As SuperToolTip)
            mSuperTip = value
        End Set
    End Property

    <Category("Tooltip"), Description("Gets or sets whether a tooltip should be displayed when the mouse pointer is over the control."),
    DefaultValue(True)>
    Private ReadOnly Property DeveXUtilsIToolTipControlClientShowToolTips As Boolean Implements IToolTipControlClient.ShowToolTips
        Get
            ' The interface member forwards to the overridable ShowToolTips, so overrides in
            ' derived lists take effect.
            Return ShowToolTips
        End Get
    End Property

    ''' <summary>
    ''' The main RibbonControl for the parent Torvovia.RsRibbonForm (not to be confused with the ribbon control
    ''' in this user control's RsRibbonPageGroup)
    ''' </summary>
    Public ReadOnly Property RibbonControl As DevExpress.XtraBars.Ribbon.RibbonControl
        Get
            Return BaseListControlRibbonControl
        End Get
    End Property

    <Category("Tooltip"), Description("Gets or sets whether a tooltip should be displayed when the mouse pointer is over the control."),
    DefaultValue(True)>
    Public Overridable Property ShowToolTips As Boolean
        Get
            Return mShowToolTips
        End Get
        Set(value As Boolean)
            mShowToolTips = value
        End Set
    End Property

    <DefaultValue(CStr(Nothing)), Description("Gets or sets the tooltip controller component that controls the appearance, position and content of hints displayed for this control."), Category("Appearance")>
    Public Property ToolTipController As ToolTipController
        Get
            Return mToolTipController
        End Get
        Set(value As ToolTipController)
            ' Returning on the same instance avoids registering the control twice with one
            ' controller.
            If ToolTipController Is value Then Return
            ' The control is moved from the old controller to the new one; setting Nothing hands
            ' it back to DefaultController, so exactly one controller serves it.
            If ToolTipController IsNot Nothing Then ToolTipController.RemoveClientControl(Me)
            mToolTipController = value
            If ToolTipController IsNot Nothing Then
                DevExpress.Utils.ToolTipController.DefaultController.RemoveClientControl(Me)
                ToolTipController.AddClientControl(Me)
            Else
                DevExpress.Utils.ToolTipController.DefaultController.AddClientControl(Me)
            End If
        End Set
    End Property

    <Description("Gets or sets the type of the tooltip icon."), Localizable(True), Category("Tooltip"), DefaultValue(ToolTipIconType.None)>
    Public Overridable Property ToolTipIconType As ToolTipIconType
        Get
            Return mToolTipIconType
        End Get
        Set(ByVal value As ToolTipIconType)
            mToolTipIconType = value
        End Set
    End Property

    <Description("Gets or sets a regular tooltip's title."),
     Category("Tooltip"),
     DefaultValue(""), Localizable(True)>
    Public Overridable Property ToolTipTitle As String
        Get
            Return mToolTipTitle
        End Get
        Set(value As String)
            ' Nothing is stored as an empty string, so the title is never Nothing.
            value = If(value, String.Empty)
            If ToolTipTitle = value Then Return
            mToolTipTitle = value
        End Set
    End Property

#End Region

End Class
