' Loads, shows and edits the rows of a list grid, and routes its buttons, menu items, keys and
' grid events to overridable record methods and to events the host screen handles. A refresh first
' asks the screen for arguments. It then fetches rows from a FetchDataSource handler or the
' DataObject, either inline or on a BackgroundWorker, and binds them, restoring layout and focus
' before AfterRefreshData is raised. One background load runs at a time; a refresh asked for
' meanwhile is held as the single pending request and starts when the running load completes.
' Layout saving, printing with a text header, export and IFormListHelper navigation all work on
' the same gvList view.
Imports Torvovia.Core.LinqExtensions
Imports System.ComponentModel
Imports DevExpress.XtraLayout.Customization
Imports DevExpress.XtraLayout
Imports DevExpress.XtraPrinting
Imports DevExpress.Utils.Menu
Imports DevExpress.XtraGrid.Views.Grid.ViewInfo
Imports Torvovia.Interfaces
Imports DevExpress.Utils
Imports DevExpress.XtraBars
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid

Partial Public Class BaseDapperListControl
    Inherits RsBaseControl

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' The filter controls are Protected Friend so derived list controls can adjust them.
    ''' </summary>
    Protected Friend WithEvents GroupControlFilters As DevExpress.XtraEditors.GroupControl
    ''' <summary>
    ''' Shown or hidden together with LblMaxRecords by ShowMaxRecordCount.
    ''' </summary>
    Protected Friend WithEvents TxMaxRecordCount As DevExpress.XtraEditors.TextEdit
    Protected Friend WithEvents LblMaxRecords As DevExpress.XtraEditors.LabelControl
    ''' <summary>
    ''' Its visibility is driven by ShowDeletedOrMaxRecPanel.
    ''' </summary>
    Protected Friend WithEvents PnlDeletedAndMaxRecCount As DevExpress.XtraEditors.PanelControl
    Protected Friend WithEvents CheckEditHideDeleted As DevExpress.XtraEditors.CheckEdit
#End Region

#Region " Public Events "

    ''' <summary>
    ''' RaiseEvent on any of these does nothing when the host screen has attached no handler.
    ''' </summary>
    Public Event RecordChanged As RecordChangedEventHandler
    ''' <summary>
    ''' Raised on every click in the view, with the focused row handle and SelectedKeyValue, so the
    ''' handle need not be a data row.
    ''' </summary>
    Public Event RecordClicked As RecordClickedEventHandler
    ''' <summary>
    ''' Raised only when the focused row is a data row, and before the optional edit that follows a
    ''' double-click.
    ''' </summary>
    Public Event RecordDoubleClicked As RecordDoubleClickedEventHandler
    ''' <summary>
    ''' Raised by RecordDelete with the same arguments object that is then passed to
    ''' DeleteRecordShow, so changes a handler makes to it carry through.
    ''' </summary>
    Public Event DeleteRecord As DeleteRecordEventHandler
    ''' <summary>
    ''' A handler can set Handled to stop the built-in print, or change the title, landscape flag
    ''' and header texts before the document is built.
    ''' </summary>
    Public Event BeforeGridPrint As BeforeGridPrintEventHandler
    ''' <summary>
    ''' Raised last in BindGridData, after the rows are bound, the layout restored and the key
    ''' refocused.
    ''' </summary>
    Public Event AfterRefreshData As AfterRefreshDataEventHandler
    ''' <summary>
    ''' Forwarded from gvList.InitNewRow so the screen can fill defaults into a new grid row.
    ''' </summary>
    Public Event InitNewRow As InitNewRowEventHandler
    ''' <summary>
    ''' A handler may replace the menu, move its location or clear ShowPopupMenu to stop it from
    ''' opening.
    ''' </summary>
    Public Event ShowPopupMenu As ShowPopupMenuEventHandler
    ''' <summary>
    ''' Forwarded for each cell the view paints.
    ''' </summary>
    Public Event CustomDrawCell As CustomDrawCellEventHandler
    Public Event CustomColumnDisplayText As CustomColumnDisplayTextEventHandler

    ''' <summary>
    ''' Allows the target cell to be forced unchanged by the enclosing form.
    ''' </summary>
    Public Event HandleCellValueChanged As HandleCellValueChangedEventHandler

#End Region

    ''' <summary>
    ''' Reassigning this WithEvents view moves every Handles-bound handler to the new view. Derived
    ''' controls can reach it because it is Protected Friend.
    ''' </summary>
    Protected Friend WithEvents gvList As DevExpress.XtraGrid.Views.Grid.GridView
    ''' <summary>
    ''' This device allows the screen designer to specify a unique addin for each list control.
    ''' </summary>
    Protected Friend WithEvents objObjectEvents As IObjectEvents
#Region " Declarations "


    ''' <summary>
    ''' Switches often have state flags that are set temporarily to avoid event recursion
    ''' Coming from VB6 my habit has been to name it "processing". That appropriate for a sub
    ''' or function which should not be called again while it's still running. But a property
    ''' used as a switch makes a bad example. "Changing" would still work but perhasps "Notify"
    ''' is even better.
    ''' </summary>
    <Browsable(False)>
    Public Property ObjectChangedEventProcessing As Boolean

#End Region

#Region " Data Refresh "

    ''' <summary>
    ''' Asks the screen for its filter (FetchGridArguments), then loads the grid from the Dapper
    ''' DataObject, or from a FetchDataSource handler: on the worker when UseThreadedDataLoad is
    ''' set, otherwise at once. AfterRefreshData is raised once the rows are bound.
    ''' </summary>
    Public Overridable Sub RefreshData()
        ' Nothing is loaded in the designer, after Close or disposal, or before system arguments
        ' have been supplied.
        If Me.DesignMode OrElse Me.IsClosed OrElse mSysArgs Is Nothing Then Exit Sub
        ' The key queued by CheckForChangesAndRefreshData wins over the current selection. For
        ' example, a queued key of 42 focuses record 42 after the reload; with nothing queued, the
        ' record selected now is refocused.
        Dim args As New GridRefreshArguments With {.PreserveGridLayout = Me.PreserveGridLayoutOnRefresh,
                                                    .SelectedKeyValueToSet = If(mFindRowHandleByIdValue, Me.SelectedKeyValue)}
        ' Cleared at once so a later plain refresh does not jump back to that record.
        mFindRowHandleByIdValue = Nothing
        RaiseEvent FetchGridArguments(Me, args)
        ' Screens that supply no filter get the DataObject's default filter arguments.
        If args.DapperFilterArgs Is Nothing AndAlso Me.DataObject IsNot Nothing Then args.DapperFilterArgs = Me.DataObject.CreateFilterArguments()
        If Me.UseThreadedDataLoad Then
            ' A refresh asked for while a load runs is started when that load completes.
            If mRefreshDataWorker.IsBusy Then
                ' Only the latest request is kept. Three refreshes during one load give one extra
                ' load, using the third request's arguments.
                mPendingGridRefreshArgs = args
                Exit Sub
            End If
            ' The loading panel covers the grid until RunWorkerCompleted hides it.
            Me.loadingGroup.Visible = True
            Me.loadingGroup.BringToFront()
            mRefreshDataWorker.WorkerSupportsCancellation = True
            ' args arrives as e.Argument in DoWork on a pool thread, so in this mode
            ' FetchDataSource handlers and the DataObject fetch run off the UI thread.
            mRefreshDataWorker.RunWorkerAsync(args)
        Else
            ' In the inline path, an exception from the fetch reaches the caller of RefreshData
            ' rather than ShowErr.
            args.Argument = Me.FetchGridData(args)
            Me.BindGridData(args)
        End If
    End Sub

    ''' <summary>
    ''' A FetchDataSource handler's result takes precedence. The DataObject is asked only when the
    ''' handler left data as Nothing and _UseDataObjectAsSource is set, and Nothing is returned when
    ''' neither supplies rows. In threaded mode this runs on the worker thread.
    ''' </summary>
    Private Function FetchGridData(ByVal args As GridRefreshArguments) As Object
        Dim data As Object = Nothing
        RaiseEvent FetchDataSource(Me, args, data)
        If data Is Nothing AndAlso _UseDataObjectAsSource AndAlso Me.DataObject IsNot Nothing Then
            data = Me.DataObject.FetchListForListControl(args.DapperFilterArgs)
        End If
        Return data
    End Function

    ''' <summary>
    ''' Runs on the UI thread in both load modes and applies fetched rows held in args.Argument.
    ''' </summary>
    Private Sub BindGridData(ByVal args As GridRefreshArguments)
        Dim data As Object = args.Argument
        ' Raised with the fetched rows before they reach the grid.
        RaiseEvent BeforeDataSourceIsBoundToGrid(Me, data)
        ' The view's layout is captured before the data source changes and reapplied right after
        ' it.
        If args.PreserveGridLayout Then args.SaveGridLayoutInMemory(Me.gvList)
        ' Stays Nothing when the data does not implement IBindingList, such as a plain array.
        mGridDataSource = TryCast(data, IBindingList)
        Me.gridList.DataSource = data
        If args.PreserveGridLayout Then args.RestoreGridLayoutInMemory(Me.gvList)
        ' The group panel setting is reapplied after each bind.
        Me.gvList.OptionsView.ShowGroupPanel = Me.ShowGroupByBox
        ' Only a single key value is located. A list of keys, such as {3, 5}, is skipped and focus
        ' is left where binding put it.
        If args.SelectedKeyValueToSet IsNot Nothing AndAlso Not TypeOf args.SelectedKeyValueToSet Is IList Then
            Me.MoveToRowById(args.SelectedKeyValueToSet)
        End If
        ' Refreshes the deleted-state controls for the row now focused.
        Me.ReactivateDeletedControlsRefresh()
        RaiseEvent AfterRefreshData(Me)
    End Sub

    ''' <summary>
    ''' Runs off the UI thread. Exceptions are caught into args.ex so the same arguments object
    ''' still comes back as e.Result.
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

    ''' <summary>
    ''' Completion runs on the UI thread. The panel is hidden first so it does not stay up when the
    ''' control has closed meanwhile.
    ''' </summary>
    Private Sub mRefreshDataWorker_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs) Handles mRefreshDataWorker.RunWorkerCompleted
        Me.loadingGroup.Visible = False
        ' After close or disposal the fetched rows are dropped and no pending request is started.
        If Me.IsDisposed OrElse Me.IsClosed Then Exit Sub
        Try
            ' e.Error carries an exception thrown outside DoWork's Try; it and args.ex are
            ' rethrown so that both reach ShowErr below.
            If e.Error IsNot Nothing Then Throw e.Error
            Dim args As GridRefreshArguments = CType(e.Result, GridRefreshArguments)
            If args.ex IsNot Nothing Then Throw args.ex
            ' A cancelled load leaves the rows already shown.
            If Not mRefreshDataWorker.CancellationPending Then Me.BindGridData(args)
        Catch ex As Exception
            ' The grid keeps its previous rows when the fetch or bind fails.
            Me.ShowErr(Reflection.MethodBase.GetCurrentMethod().Name, ex)
        End Try
        ' The pending request runs after an error or a cancelled load as well, so the latest
        ' request is not lost.
        If mPendingGridRefreshArgs IsNot Nothing Then
            Dim pending As GridRefreshArguments = mPendingGridRefreshArgs
            mPendingGridRefreshArgs = Nothing
            Me.loadingGroup.Visible = True
            ' Restarting here works because the worker no longer reports busy by the time its
            ' completed event runs, and RunWorkerAsync resets CancellationPending.
            mRefreshDataWorker.RunWorkerAsync(pending)
        End If
    End Sub

    ''' <summary>
    ''' CancelAsync only sets CancellationPending. DoWork does not check it, so the fetch runs to
    ''' its end and RunWorkerCompleted then discards the rows.
    ''' </summary>
    Private Sub CancelThreadedLoad_Click(sender As Object, e As EventArgs) Handles btnCancelThreadedLoad.Click, svgCancelLoading.Click
        If Me.AllowCancelThreadedLoad AndAlso mRefreshDataWorker.IsBusy Then mRefreshDataWorker.CancelAsync()
    End Sub

    ''' <summary>
    ''' Reloads the grid after a change made elsewhere, keeping the changed record (the first
    ''' of values when it is a list) focused.
    ''' </summary>
    Public Sub CheckForChangesAndRefreshData(Optional ByVal values As Object = Nothing, Optional ByVal keyFieldName As String = "")
        ' Skipped while object events are ignored, while a grid update is in progress, or after
        ' disposal, and the queued key is left unchanged in those cases.
        If Me.IgnoreObjectEvents OrElse Me.GridUpdateInProgress OrElse Me.IsDisposed Then Exit Sub
        If TypeOf values Is IList Then
            ' For values {7, 9}, record 7 is focused after the reload. An empty list queues
            ' Nothing, so RefreshData falls back to the current selection.
            mFindRowHandleByIdValue = If(CType(values, IList).Count > 0, CType(values, IList)(0), Nothing)
        Else
            mFindRowHandleByIdValue = values
        End If
        ' When a threaded load is busy, this becomes the pending request, with the queued key
        ' already copied into its arguments.
        Me.RefreshData()
    End Sub

    ''' <summary>
    ''' Takes the rows with the given key (or list of keys) out of the grid's list without
    ''' touching the database; keyFieldName defaults to KeyFieldName.
    ''' </summary>
    Public Sub BaseRowRemoveById(ByVal values As Object, Optional ByVal keyFieldName As String = "")
        ' Works only when the bound source implements IList; otherwise nothing changes. Removal
        ' goes through that list, so the rows leave the bound data itself.
        Dim list As IList = TryCast(Me.gridList.DataSource, IList)
        If list Is Nothing OrElse values Is Nothing Then Exit Sub
        ' An empty name falls back to KeyFieldName, which in turn falls back to the first column's
        ' field.
        If keyFieldName = "" Then keyFieldName = Me.KeyFieldName
        ' A single key is wrapped in a one-element array so both shapes go through the same loop.
        Dim keys As IList = If(TypeOf values Is IList, CType(values, IList), New Object() {values})
        ' Walks backwards so RemoveAt does not shift rows not yet checked. Removing index 3 of 5
        ' leaves indexes 0 to 2 where they were.
        For i As Integer = list.Count - 1 To 0 Step -1
            ' CallByName reads the key property late-bound. A row without that property throws
            ' MissingMemberException.
            Dim rowKey As Object = CallByName(list(i), keyFieldName, CallType.Get)
            ' Matching uses Equals on the boxed values, so an Integer 5 key does not match a Long
            ' 5 row key. Nothing keys are ignored.
            If keys.Cast(Of Object).Any(Function(k) k IsNot Nothing AndAlso k.Equals(rowKey)) Then list.RemoveAt(i)
        Next
        ' Makes the view re-read the list, which may not raise change notifications of its own.
        Me.gvList.RefreshData()
        Me.ReactivateDeletedControlsRefresh()
    End Sub

    ''' <summary>
    ''' Renumbers the visible columns in their current order, closing gaps: visible indexes 0, 2 and
    ''' 5 become 0, 1 and 2. ToList takes a snapshot because setting VisibleIndex can reorder
    ''' VisibleColumns during the loop.
    ''' </summary>
    Public Sub VisibleColumnIndexesReset()
        Dim index As Integer = 0
        For Each col As GridColumn In Me.gvList.VisibleColumns.ToList()
            col.VisibleIndex = index
            index += 1
        Next
    End Sub

    ''' <summary>
    ''' Custom delegates the restore to a handler. The registry and file options restore through
    ''' UIHelper and set CustomLayoutLoaded only when the restore reports success. Other option
    ''' values do nothing. The passed sysArgs is used here, not mSysArgs.
    ''' </summary>
    Public Sub LoadGridLayout(ByVal sysArgs As ISystemArguments)
        Select Case Me.GridLayoutPreserve
            Case GridLayoutPeserveOption.Custom
                RaiseEvent CustomRestoreGridLayout(Me, Me.gvList)
            Case GridLayoutPeserveOption.SaveToAppUserRegistry, GridLayoutPeserveOption.SaveToFile
                If Not String.IsNullOrEmpty(Me.GridLayoutKey) AndAlso UIHelper.RestoreXtraGridLayout(Me.gvList, sysArgs, Me.GridLayoutKey, Me.GridLayoutPreserve, Me.GridLayoutPreserveCustomizedOptions) Then
                    Me.CustomLayoutLoaded = True
                End If
        End Select
    End Sub

    Public Sub SaveGridLayout()
        ' Skipped between BeginInit and EndInit, in the designer, before system arguments are set,
        ' and during ResetGridLayout, so the columns cleared by a reset are not written back as
        ' the user's layout.
        If mInitializing OrElse Me.DesignMode OrElse mSysArgs Is Nothing OrElse mIsGridLayoutBeingReset Then Exit Sub
        Select Case Me.GridLayoutPreserve
            Case GridLayoutPeserveOption.Custom
                RaiseEvent CustomSaveGridLayout(Me, Me.gvList)
            Case GridLayoutPeserveOption.SaveToAppUserRegistry, GridLayoutPeserveOption.SaveToFile
                ' A view with no columns is not saved, so an empty grid does not overwrite a
                ' stored layout.
                If Not String.IsNullOrEmpty(Me.GridLayoutKey) AndAlso Me.gvList.Columns.Count > 0 Then
                    UIHelper.SaveXtraGridLayout(Me.gvList, mSysArgs, Me.GridLayoutKey, Me.GridLayoutPreserve)
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Forgets the saved layout and rebuilds the columns from the data.
    ''' </summary>
    Public Sub ResetGridLayout()
        ' The flag blocks SaveGridLayout during the reset. Finally clears it even when the delete
        ' or the refresh throws.
        mIsGridLayoutBeingReset = True
        Try
            Select Case Me.GridLayoutPreserve
                Case GridLayoutPeserveOption.SaveToAppUserRegistry
                    ' The registry entry is blanked rather than removed.
                    If Not String.IsNullOrEmpty(Me.GridLayoutKey) Then mSysArgs.CoreApp.CurrentAppUser.UserRegistrySetText("XtraGridLayout", Me.GridLayoutKey, "")
                Case GridLayoutPeserveOption.SaveToFile
                    ' File.Delete does not throw when the file is already missing.
                    If Not String.IsNullOrEmpty(Me.GridLayoutKey) Then IO.File.Delete(IO.Path.Combine(UIHelper.UserLayoutSettingsFolder, Me.GridLayoutKey & "_gridlayout.xml"))
            End Select
            Me.CustomLayoutLoaded = False
            ' With no columns left, the rebind can build them afresh from the data.
            Me.gvList.Columns.Clear()
            Me.RefreshData()
        Finally
            mIsGridLayoutBeingReset = False
        End Try
    End Sub

#End Region

#Region " Record Handling "

    ''' <summary>
    ''' In an editable grid set to add through a new grid row, the row is added in place. Otherwise
    ''' the edit form is opened with empty arguments, meaning a new record.
    ''' </summary>
    Public Overridable Sub RecordAdd()
        If Me.ReadOnly OrElse Not Me.ShowAddButton Then Exit Sub
        If Me.GridEditable AndAlso Me.GridEditAddMethod = BaseListControl.GridEditAddMethodIndex.NewGridRow Then
            Me.gvList.AddNewRow()
        Else
            Me.EditRecordShow(Me, New EditRecordShowArguments)
        End If
    End Sub

    ''' <summary>
    ''' Unlike add and delete, this is not blocked by ReadOnly. Nothing or an empty key list does
    ''' nothing, and a handler that sets Handled replaces the default edit form.
    ''' </summary>
    Public Overridable Sub RecordEdit()
        Dim keys As Object = Me.SelectedKeyValue
        If keys Is Nothing OrElse (TypeOf keys Is IList AndAlso CType(keys, IList).Count = 0) Then Exit Sub
        Dim args As New EditRecordArguments With {.KeyValues = keys}
        RaiseEvent EditRecord(Me, args)
        If Not args.Handled Then Me.EditRecordShow(Me, New EditRecordShowArguments With {.KeyValues = keys})
    End Sub

    ''' <summary>
    ''' A list of selected keys is passed through unchanged. Nothing or an empty list stops here.
    ''' </summary>
    Public Overridable Sub RecordDelete()
        If Me.ReadOnly OrElse Not Me.ShowDeleteButton Then Exit Sub
        Dim keys As Object = Me.SelectedKeyValue
        If keys Is Nothing OrElse (TypeOf keys Is IList AndAlso CType(keys, IList).Count = 0) Then Exit Sub
        Dim args As New DeleteRecordShowArguments With {.KeyValues = keys}
        RaiseEvent DeleteRecord(Me, args)
        ' DeleteRecordShow gets the args object the handlers saw.
        Me.DeleteRecordShow(Me, args)
    End Sub

    ''' <summary>
    ''' Opens the edit form of the record in e.KeyValues (a new record when Nothing). The list
    ''' screens override it.
    ''' </summary>
    Public Overridable Sub EditRecordShow(ByVal sender As Object, ByVal e As EditRecordShowArguments)
    End Sub

    ''' <summary>
    ''' Does nothing here. List screens override it to carry out the delete for e.KeyValues.
    ''' </summary>
    Public Overridable Sub DeleteRecordShow(ByVal sender As Object, ByVal e As DeleteRecordShowArguments)
    End Sub

    ''' <summary>
    ''' Returns True here. AskToSaveChanges treats False as a failed save. It is also called by the
    ''' Save button and, under the RowUpdated update method, after each committed row.
    ''' </summary>
    Public Overridable Function HandleGridSave() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Validation hook for rows bound as DataRowView; the default accepts the row.
    ''' </summary>
    Public Overridable Sub OnValidateGridRow(ByVal view As GridView, ByVal row As DataRow, ByVal e As ValidateRowEventArgs)
    End Sub

    ''' <summary>
    ''' Checks an edited row of the grid's list before it is accepted; e.Valid = False keeps it
    ''' open. The list screens with editable grids override it.
    ''' </summary>
    Public Overridable Sub OnValidateDapperQueryModel(ByVal view As GridView, ByVal queryModel As IDapperQueryModel, ByVal e As ValidateRowEventArgs)
    End Sub

    Public Overridable Sub PrintGrid(ByVal previewFirst As Boolean)
        ' Landscape is preset when the view has more than four columns, hidden ones included. Five
        ' columns print landscape and four print portrait, unless a BeforeGridPrint handler
        ' changes it.
        Me.BasePrintGrid(previewFirst, New BeforeGridPrintEventArguments With {.Landscape = Me.gvList.Columns.Count > 4})
    End Sub

    ''' <summary>
    ''' The arguments are kept in a field because the header handler reads them while CreateDocument
    ''' runs.
    ''' </summary>
    Public Sub BasePrintGrid(ByVal previewFirst As Boolean, ByVal e As BeforeGridPrintEventArguments)
        RaiseEvent BeforeGridPrint(Me, e)
        If e.Handled Then Exit Sub
        mCurrentBeforeGridPrintEventArguments = e
        ' Each print gets its own PrintingSystem, with the grid as the printed component.
        Dim link As New PrintableComponentLink(New PrintingSystem()) With {.Component = Me.gridList, .Landscape = e.Landscape}
        AddHandler link.CreateReportHeaderArea, AddressOf Me.PrintLink_CreateReportHeaderArea
        link.CreateDocument()
        If previewFirst Then
            ' The preview form is shown modeless and owns the printing system from here on.
            Dim frm As New ReportPreviewForm(mSysArgs, My.Resources.Printers2)
            frm.ReportName = e.Title
            frm.PrintingSystem = link.PrintingSystem
            frm.Show()
        Else
            ' Shows the print dialog for the built document directly.
            link.PrintDlg()
        End If
    End Sub

    ''' <summary>
    ''' Builds the header from the stored print arguments, one line per part. Empty subtitle, user,
    ''' criteria and footer texts are left out.
    ''' </summary>
    Private Sub PrintLink_CreateReportHeaderArea(sender As Object, e As CreateAreaEventArgs)
        With mCurrentBeforeGridPrintEventArguments
            Dim text As String = .Title
            If .SubTitle <> "" Then text &= vbCrLf & .SubTitle
            If .UserName <> "" Then text &= vbCrLf & "Printed By: " & .UserName
            If .ShowDateTimePrinted Then text &= vbCrLf & "Printed On " & .DatePrinted.ToString(.DatePrintedFormat)
            If .Criteria <> "" Then text &= vbCrLf & "Criteria: " & .Criteria
            If .FooterText <> "" Then text &= vbCrLf & .FooterText
            e.Graph.Font = .TitleFont
            ' Twenty units of height per line plus one spare line. Title, subtitle and user give 3
            ' lines, since each vbCrLf holds one vbLf, so the box is 80 high.
            e.Graph.DrawString(text, Color.Black, New RectangleF(0, 0, e.Graph.ClientPageSize.Width, 20 * (text.Split(CChar(vbLf)).Length + 1)), BorderSide.None)
        End With
    End Sub

    ''' <summary>
    ''' An error is shown only when the export fails with a message; a failure with an empty message
    ''' stays silent.
    ''' </summary>
    Public Sub ExportGrid()
        Dim errMsg As String = ""
        If Not UIHelper.ExportDevexpressGrid(Me.gridList, errMsg) AndAlso errMsg <> "" Then Me.MessageBoxShowErr(errMsg)
    End Sub

    ''' <summary>
    ''' When rows of the grid's list are new or edited, asks whether to save them: Yes saves
    ''' (Cancel when the save fails), No drops them. Returns No when there is nothing to save.
    ''' </summary>
    Public Function AskToSaveChanges(Optional ByVal caption As String = "") As MsgBoxResult
        ' Only IDapperQueryModel rows in the Added or Modified state count. Any other source, such
        ' as a DataTable, returns No without asking.
        Dim list As IEnumerable = TryCast(Me.gridList.DataSource, IEnumerable)
        If list Is Nothing OrElse Not list.OfType(Of IDapperQueryModel).Any(Function(m) m.ObjectState = ObjectStateIndex.Added OrElse m.ObjectState = ObjectStateIndex.Modified) Then Return MsgBoxResult.No
        Dim answer As MsgBoxResult = MsgBox("Do you want to save your changes?", MsgBoxStyle.YesNoCancel Or MsgBoxStyle.Question, caption)
        ' Yes followed by a failed save becomes Cancel, so callers treat it like the user
        ' cancelling. Cancel and No pass through as answered.
        If answer = MsgBoxResult.Yes AndAlso Not Me.HandleGridSave() Then Return MsgBoxResult.Cancel
        Return answer
    End Function

    Public Overridable Sub Close()
        ' Repeated calls do nothing. The layout is saved before IsClosed is set, then a running
        ' load is cancelled; its completion sees IsClosed and drops the rows.
        If Me.IsClosed Then Exit Sub
        Me.SaveGridLayout()
        Me.IsClosed = True
        If mRefreshDataWorker IsNot Nothing AndAlso mRefreshDataWorker.IsBusy Then mRefreshDataWorker.CancelAsync()
    End Sub

    ''' <summary>
    ''' The rows the grid shows now, after its filter, in the order shown.
    ''' </summary>
    Public Function GetFilteredData() As List(Of Object)
        Dim rows As New List(Of Object)
        ' RowCount includes group rows, which IsDataRow filters out, so the list can be shorter
        ' than RowCount.
        For i As Integer = 0 To Me.gvList.RowCount - 1
            Dim rowHandle As Integer = Me.gvList.GetVisibleRowHandle(i)
            If Me.gvList.IsDataRow(rowHandle) Then rows.Add(Me.gvList.GetRow(rowHandle))
        Next
        Return rows
    End Function

    Public Function GetKeyValueFromRow(ByVal rowHandle As Integer) As Object
        ' Returns Nothing for group rows or invalid handles, and when no key field can be found.
        If Not Me.gvList.IsDataRow(rowHandle) OrElse String.IsNullOrEmpty(Me.KeyFieldName) Then Return Nothing
        Return Me.gvList.GetRowCellValue(rowHandle, Me.KeyFieldName)
    End Function

    Protected Sub ShowErr(ByVal methodName As String, ByVal ex As Exception)
        ' Without system arguments the error goes to a plain message box.
        If mSysArgs Is Nothing Then
            Me.MessageBoxShowErr(ex, Me)
        Else
            mSysArgs.ShowErr(Me, Me.GetType.Name & "." & methodName, ex)
        End If
    End Sub

#End Region

#Region " Grid Properties "

    <Browsable(False)>
    Public ReadOnly Property Grid As GridControl
        Get
            Return Me.gridList
        End Get
    End Property

    <Browsable(False)>
    Public Property GridView As GridView
        Get
            ' The grid properties and handlers below work through gvList, so a view set here is
            ' used by them too.
            Return Me.gvList
        End Get
        Set(value As GridView)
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

    Public Property KeyFieldName As String
        Get
            ' Without an explicit key field the first column's FieldName is used.
            If String.IsNullOrEmpty(mKeyFieldName) AndAlso Me.gvList.Columns.Count > 0 Then Return Me.gvList.Columns(0).FieldName
            Return mKeyFieldName
        End Get
        Set(value As String)
            ' Setting an empty name brings back the first-column fallback.
            mKeyFieldName = value
        End Set
    End Property

    <DefaultValue(False)>
    Public Property GridEditable As Boolean
        Get
            Return mGridEditable
        End Get
        Set(value As Boolean)
            ' Turning editing off also hides Save. The new item row appears only when editing and
            ' adding are both on: top if NewRowOnTop, otherwise bottom.
            mGridEditable = value
            Me.gvList.OptionsBehavior.Editable = value
            If Not value Then Me.ShowSaveButton = False
            Me.gvList.OptionsView.NewItemRowPosition = If(value AndAlso Me.ShowAddButton, If(Me.NewRowOnTop, NewItemRowPosition.Top, NewItemRowPosition.Bottom), NewItemRowPosition.None)
        End Set
    End Property

    Public Property NewRowOnTop As Boolean
        Get
            Return mNewRowAtTop
        End Get
        Set(value As Boolean)
            mNewRowAtTop = value
            ' While the grid is not editable only the flag is stored; GridEditable applies it
            ' later.
            If Me.GridEditable Then Me.gvList.OptionsView.NewItemRowPosition = If(value, NewItemRowPosition.Top, NewItemRowPosition.Bottom)
        End Set
    End Property

    <DefaultValue(False)>
    Public Property [ReadOnly] As Boolean
        Get
            Return mReadOnly
        End Get
        Set(value As Boolean)
            ' Setting True also turns off double-click editing and grid editing. Setting False
            ' does not turn them back on.
            mReadOnly = value
            Me.btnAdd.Visible = Not value AndAlso Me.ShowAddButton
            Me.btnEdit.Visible = Not value AndAlso Me.ShowEditButton
            Me.btnDelete.Visible = Not value AndAlso Me.ShowDeleteButton
            If value Then
                Me.EditOnRecordDoubleClick = False
                Me.GridEditable = False
            End If
        End Set
    End Property

    <DefaultValue(True)>
    Public Property ShowGridButtons As Boolean
        Get
            Return mShowGridButtons
        End Get
        Set(value As Boolean)
            mShowGridButtons = value
            ' Hides or shows the whole bottom button group at once.
            Me.GroupControlBottom.Visible = value
        End Set
    End Property

    <DefaultValue(True)>
    Public Property ShowRefreshButton As Boolean
        Get
            Return mShowRefreshButton
        End Get
        Set(value As Boolean)
            mShowRefreshButton = value
            Me.btnRefresh.Visible = value
        End Set
    End Property

    <DefaultValue(False)>
    Public Property ShowSaveButton As Boolean
        Get
            Return mShowSaveButton
        End Get
        Set(value As Boolean)
            mShowSaveButton = value
            Me.btnSave.Visible = value
        End Set
    End Property

    <DefaultValue(True)>
    Public Property ShowAddButton As Boolean
        Get
            Return mShowAddButton
        End Get
        Set(value As Boolean)
            mShowAddButton = value
            ' RecordAdd and the popup menu also check this flag, not just the button.
            Me.btnAdd.Visible = value
        End Set
    End Property

    <DefaultValue(True)>
    Public Property ShowEditButton As Boolean
        Get
            Return mShowEditButton
        End Get
        Set(value As Boolean)
            mShowEditButton = value
            Me.btnEdit.Visible = value
        End Set
    End Property

    <DefaultValue(True)>
    Public Property ShowDeleteButton As Boolean
        Get
            Return mShowDeleteButton
        End Get
        Set(value As Boolean)
            mShowDeleteButton = value
            ' RecordDelete and the popup menu also check this flag.
            Me.btnDelete.Visible = value
        End Set
    End Property

    <DefaultValue(True)>
    Public Property ShowPrintButton As Boolean
        Get
            Return mShowPrintButton
        End Get
        Set(value As Boolean)
            mShowPrintButton = value
            Me.btnPrint.Visible = value
        End Set
    End Property

    <DefaultValue(True)>
    Public Property ShowPrintPreviewButton As Boolean
        Get
            Return mShowPrintPreviewButton
        End Get
        Set(value As Boolean)
            mShowPrintPreviewButton = value
            Me.btnPreview.Visible = value
        End Set
    End Property

    <DefaultValue(True)>
    Public Property ShowExportButton As Boolean
        Get
            Return mShowExportButton
        End Get
        Set(value As Boolean)
            mShowExportButton = value
            Me.btnExport.Visible = value
        End Set
    End Property

    <DefaultValue(False)>
    Public Property AllowMultiSelect As Boolean
        Get
            Return mAllowMultiSelect
        End Get
        Set(value As Boolean)
            mAllowMultiSelect = value
            Me.gvList.OptionsSelection.MultiSelect = value
        End Set
    End Property

    <DefaultValue(False)>
    Public Property ShowRecordNavigation As Boolean
        Get
            Return Me.gridList.UseEmbeddedNavigator
        End Get
        Set(value As Boolean)
            Me.gridList.UseEmbeddedNavigator = value
        End Set
    End Property

    Public Property RecordNavigatorTextStringFormat As String
        Get
            Return Me.gridList.EmbeddedNavigator.TextStringFormat
        End Get
        Set(value As String)
            Me.gridList.EmbeddedNavigator.TextStringFormat = value
        End Set
    End Property

    <DefaultValue(True)>
    Public Property ShowAutoFilterRow As Boolean
        Get
            Return Me.gvList.OptionsView.ShowAutoFilterRow
        End Get
        Set(value As Boolean)
            Me.gvList.OptionsView.ShowAutoFilterRow = value
        End Set
    End Property

    <DefaultValue(False)>
    Public Property UseThreadedDataLoad As Boolean
        Get
            Return mUseThreading
        End Get
        Set(value As Boolean)
            ' Read at each RefreshData, so a change takes effect from the next refresh.
            mUseThreading = value
        End Set
    End Property

    <DefaultValue(True)>
    Public Property AllowCancelThreadedLoad As Boolean
        Get
            Return mAllowCancelThreadedLoad
        End Get
        Set(value As Boolean)
            mAllowCancelThreadedLoad = value
            ' svgCancelLoading stays wired, but the cancel handler checks this flag before
            ' cancelling.
            Me.btnCancelThreadedLoad.Visible = value
        End Set
    End Property

    <DefaultValue(True)>
    Public Property ShowGroupByBox As Boolean
        Get
            Return mShowGroupByBox
        End Get
        Set(value As Boolean)
            mShowGroupByBox = value
            ' BindGridData reapplies it after every bind.
            Me.gvList.OptionsView.ShowGroupPanel = value
        End Set
    End Property

    <DefaultValue(True)>
    Public Property PreserveGridLayoutOnRefresh As Boolean
        Get
            Return mPreserveGridLayoutOnRefresh
        End Get
        Set(value As Boolean)
            ' Copied into the arguments at each refresh.
            mPreserveGridLayoutOnRefresh = value
        End Set
    End Property

    Public Property UpdateMethod As BaseListControl.UpdateMethodIndex
        Get
            Return mUpdateMethod
        End Get
        Set(value As BaseListControl.UpdateMethodIndex)
            ' With RowUpdated, HandleGridSave runs each time a row edit is committed.
            mUpdateMethod = value
        End Set
    End Property

    Public Property GridEditAddMethod As BaseListControl.GridEditAddMethodIndex
        Get
            Return _GridEditAddMethod
        End Get
        Set(value As BaseListControl.GridEditAddMethodIndex)
            ' NewGridRow makes RecordAdd add a grid row in an editable grid.
            _GridEditAddMethod = value
        End Set
    End Property

    <DefaultValue("")>
    Public Property ParentKeyColumnName As String
        Get
            Return mParentKeyColumnName
        End Get
        Set(value As String)
            mParentKeyColumnName = value
        End Set
    End Property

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

    <DefaultValue(24)>
    Public Property FilterAreaCaptionHeight As Integer
        Get
            ' Clicks within this many pixels of the filter group's top toggle it, and it is also
            ' the collapsed height.
            Return _FilterAreaCaptionHeight
        End Get
        Set(value As Integer)
            _FilterAreaCaptionHeight = value
        End Set
    End Property

    <Browsable(False)>
    Public Property LastFilterAreaCaptionHeight As Integer
        Get
            Return _LastFilterAreaCaptionHeight
        End Get
        Set(value As Integer)
            ' Holds the expanded height to restore when the filter group is reopened.
            _LastFilterAreaCaptionHeight = value
        End Set
    End Property

#End Region

#Region " IFormListHelper and ISupportInitialize "

    Public Function MoveFirstRecord() As Object Implements IFormListHelper.MoveFirstRecord
        ' Each move returns the key of the newly focused row, Nothing when that is a group row.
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
        ' Visible index 0 can be a group row, which gives Nothing.
        Return Me.GetKeyValueFromRow(Me.gvList.GetVisibleRowHandle(0))
    End Function

    Public Function LastRecordId() As Object Implements IFormListHelper.LastRecordId
        Return Me.GetKeyValueFromRow(Me.gvList.GetVisibleRowHandle(Me.gvList.RowCount - 1))
    End Function

    Public Sub MoveToRowById(ByVal value As Object) Implements IFormListHelper.MoveToRowById
        If String.IsNullOrEmpty(Me.KeyFieldName) Then Exit Sub
        ' When no row matches, the handle is not a data row and focus stays where it was.
        Dim rowHandle As Integer = Me.gvList.LocateByValue(Me.KeyFieldName, value)
        If Me.gvList.IsDataRow(rowHandle) Then Me.gvList.FocusedRowHandle = rowHandle
    End Sub

    Public Function GetCurrentNavigationPosition() As Integer Implements IFormListHelper.GetCurrentNavigationPosition
        ' Returns the focused row's position among visible rows, group rows included.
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

    Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        ' While the flag is set, SaveGridLayout does nothing, so designer property settings are
        ' not stored as layout.
        mInitializing = True
    End Sub

    Public Sub EndInit() Implements ISupportInitialize.EndInit
        mInitializing = False
    End Sub

#End Region

#Region " Control Events "

    Private Sub btnAdd_Click(sender As Object, e As EventArgs) Handles btnAdd.Click, AddRecordMenuItem.ItemClick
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

    Private Sub ResetLayoutMenuItem_ItemClick(sender As Object, e As ItemClickEventArgs) Handles ResetLayoutMenuItem.ItemClick
        Me.ResetGridLayout()
    End Sub

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        ' The open editor and the current row are committed first; otherwise a value still being
        ' typed would be left out of the save.
        Me.gvList.PostEditor()
        Me.gvList.UpdateCurrentRow()
        Me.HandleGridSave()
    End Sub

    Private Sub gridList_ButtonClick(sender As Object, e As NavigatorButtonClickEventArgs)
        ' Handled stops the navigator's own append, remove and edit so the record methods decide.
        ' Other buttons keep their default behaviour.
        Select Case e.Button.ButtonType
            Case NavigatorButtonType.Append
                Me.RecordAdd()
                e.Handled = True
            Case NavigatorButtonType.Remove
                Me.RecordDelete()
                e.Handled = True
            Case NavigatorButtonType.Edit
                Me.RecordEdit()
                e.Handled = True
        End Select
    End Sub

    Private Sub BaseListGridPopupMenu_Popup(sender As Object, e As EventArgs) Handles BaseListGridPopupMenu.Popup
        ' Edit ignores ReadOnly, like RecordEdit, while add and delete are blocked by it.
        Dim hasRow As Boolean = Me.gvList.IsDataRow(Me.gvList.FocusedRowHandle)
        Me.AddRecordMenuItem.Enabled = Me.ShowAddButton AndAlso Not Me.ReadOnly
        Me.EditRecordMenuItem.Enabled = hasRow AndAlso Me.ShowEditButton
        Me.DeleteRecordMenuItem.Enabled = hasRow AndAlso Me.ShowDeleteButton AndAlso Not Me.ReadOnly
    End Sub

    Private Sub GroupControlFilters_MouseDown(sender As Object, e As MouseEventArgs) Handles GroupControlFilters.MouseDown
        ' Clicks below the caption are ignored. With caption 24 and height 200, a click stores 200
        ' and shrinks the group to 24; the next click restores 200.
        If e.Y > Me.FilterAreaCaptionHeight Then Exit Sub
        If Me.GroupControlFilters.Height > Me.FilterAreaCaptionHeight Then
            Me.LastFilterAreaCaptionHeight = Me.GroupControlFilters.Height
            Me.GroupControlFilters.Height = Me.FilterAreaCaptionHeight
        Else
            Me.GroupControlFilters.Height = Me.LastFilterAreaCaptionHeight
        End If
    End Sub

    Private Sub BaseDapperListControl_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        ' Matches Close, but the layout is not saved.
        Me.IsClosed = True
        If mRefreshDataWorker IsNot Nothing AndAlso mRefreshDataWorker.IsBusy Then mRefreshDataWorker.CancelAsync()
    End Sub

    Private Sub BaseDapperListControl_KeyDown(sender As Object, e As KeyEventArgs) Handles Me.KeyDown
        ' F5 reloads the same way as the Refresh button.
        If e.KeyCode = Keys.F5 Then
            Me.RefreshData()
            e.Handled = True
        End If
    End Sub

    Private Sub BaseDapperListControl_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        ' Keeps the loading panel in the middle of the list.
        Me.loadingGroup.Location = New Point((Me.Width - Me.loadingGroup.Width) \ 2, (Me.Height - Me.loadingGroup.Height) \ 2)
    End Sub

    Private Sub ToolTipController1_BeforeShow(sender As Object, e As ToolTipControllerShowEventArgs) Handles ToolTipController1.BeforeShow
        ' Tooltip texts pass through TranslateText before they are shown.
        e.ToolTip = Me.TranslateText(e.ToolTip)
    End Sub

    Private Sub _securityManager_SecurityApplied(control As Object, propertyName As String, value As Object) Handles _securityManager.SecurityApplied
        ' Security may hide or disable the Delete button; the deleted-row state is applied on top.
        If control Is Me.btnDelete Then Me.ReactivateDeletedControlsRefresh()
    End Sub

    ''' <summary>
    ''' An edited cell marks its row as changed for HandleGridSave, unless a
    ''' HandleCellValueChanged handler puts the old value back.
    ''' </summary>
    Private Sub gvList_CellValueChanged(sender As Object, e As CellValueChangedEventArgs) Handles gvList.CellValueChanged
        ' Save is enabled and CellValueChanged forwarded only when no HandleCellValueChanged
        ' handler set keepOldValue.
        Dim keepOldValue As Boolean = False
        RaiseEvent HandleCellValueChanged(sender, e, keepOldValue)
        If keepOldValue Then Exit Sub
        Me.btnSave.Enabled = True
        RaiseEvent CellValueChanged(sender, e)
    End Sub

    Private Sub gvList_Click(sender As Object, e As EventArgs) Handles gvList.Click
        RaiseEvent RecordClicked(Me, Me.gvList.FocusedRowHandle, Me.SelectedKeyValue)
    End Sub

    Private Sub gvList_LayoutChanged(sender As Object, e As EventArgs) Handles gvList.ColumnPositionChanged, gvList.ColumnWidthChanged
        ' A moved or resized column is saved at once, subject to the guards in SaveGridLayout.
        Me.SaveGridLayout()
    End Sub

    Private Sub gvList_EndSorting(sender As Object, e As EventArgs) Handles gvList.EndSorting
        ' The focus moves to the first visible row, which may be a group row.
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
        ' Double-clicks on group rows, headers or empty space are ignored.
        Dim rowHandle As Integer = Me.gvList.FocusedRowHandle
        If Not Me.gvList.IsDataRow(rowHandle) Then Exit Sub
        RaiseEvent RecordDoubleClicked(Me, rowHandle, Me.GetKeyValueFromRow(rowHandle))
        ' In an editable grid the double-click stays with the in-place editor.
        If Me.EditOnRecordDoubleClick AndAlso Not Me.GridEditable Then Me.RecordEdit()
    End Sub

    Private Sub gvList_FocusedRowChanged(sender As Object, e As FocusedRowChangedEventArgs) Handles gvList.FocusedRowChanged
        ' The key sent is Nothing when the new row is a group row.
        RaiseEvent RecordChanged(Me, e.FocusedRowHandle, e.PrevFocusedRowHandle, Me.GetKeyValueFromRow(e.FocusedRowHandle))
        Me.ReactivateDeletedControlsRefresh()
    End Sub

    Private Sub gvList_InitNewRow(sender As Object, e As InitNewRowEventArgs) Handles gvList.InitNewRow
        RaiseEvent InitNewRow(sender, e)
    End Sub

    Private Sub gvList_KeyDown(sender As Object, e As KeyEventArgs) Handles gvList.KeyDown
        ' In an editable grid these keys stay with the in-place editor.
        If Me.GridEditable Then Exit Sub
        Select Case e.KeyCode
            Case Keys.Enter
                Me.RecordEdit()
            Case Keys.Insert
                Me.RecordAdd()
            Case Keys.Delete
                Me.RecordDelete()
            Case Else
                ' Other keys leave without setting Handled, so the view still processes them.
                Exit Sub
        End Select
        e.Handled = True
    End Sub

    Private Sub gvList_MouseDown(sender As Object, e As MouseEventArgs) Handles gvList.MouseDown
        ' A right click focuses the row under the pointer before the menu opens, so its items are
        ' enabled for that row.
        If e.Button <> MouseButtons.Right Then Exit Sub
        Dim hitInfo As GridHitInfo = Me.gvList.CalcHitInfo(e.Location)
        If hitInfo.InDataRow Then Me.gvList.FocusedRowHandle = hitInfo.RowHandle
        ' The location is converted to screen coordinates for ShowPopup. The last argument tells
        ' handlers whether a data row was hit.
        Dim args As New ShowPopupMenuEventArgs(Me.BaseListGridPopupMenu, Me.gridList.PointToScreen(e.Location), hitInfo, hitInfo.InDataRow)
        RaiseEvent ShowPopupMenu(Me, args)
        If args.ShowPopupMenu AndAlso args.Menu IsNot Nothing Then args.Menu.ShowPopup(args.MenuLocation)
    End Sub

    Private Sub gvList_RowUpdated(sender As Object, e As RowObjectEventArgs) Handles gvList.RowUpdated
        If Me.UpdateMethod = BaseListControl.UpdateMethodIndex.RowUpdated Then Me.HandleGridSave()
    End Sub

    Private Sub gvList_ValidateRow(sender As Object, e As ValidateRowEventArgs) Handles gvList.ValidateRow
        ' The ValidateGridRow event runs first. Then the override matching the row's type runs;
        ' rows of other types get only the event.
        RaiseEvent ValidateGridRow(sender, e)
        Dim row As Object = Me.gvList.GetRow(e.RowHandle)
        If TypeOf row Is IDapperQueryModel Then
            Me.OnValidateDapperQueryModel(Me.gvList, CType(row, IDapperQueryModel), e)
        ElseIf TypeOf row Is DataRowView Then
            Me.OnValidateGridRow(Me.gvList, CType(row, DataRowView).Row, e)
        End If
    End Sub

#End Region

#Region " Criteria and Max Records "

    ''' <summary>
    ''' Adds one filter description to Criteria, the text printed under the grid's title.
    ''' </summary>
    Public Sub CriteriaAdd(ByVal text As String)
        ' A separator goes before every entry but the first, so "A" then "B" gives "A;   B".
        If Criteria.Length > 0 Then Criteria.Append(";   ")
        Criteria.Append(text)
    End Sub

    <DefaultValue(True)>
    Public Property ShowMaxRecordCount As Boolean
        Get
            Return _ShowMaxRecordCount
        End Get
        Set(value As Boolean)
            ' The text box and its label are shown or hidden together.
            _ShowMaxRecordCount = value
            Me.TxMaxRecordCount.Visible = value
            Me.LblMaxRecords.Visible = value
        End Set
    End Property

    ''' <summary>
    ''' Shows or hides the panel with the Hide deleted check and the maximum record count.
    ''' </summary>
    <DefaultValue(True)>
    Public Property ShowDeletedOrMaxRecPanel As Boolean
        Get
            Return _ShowDeletedOrMaxRecPanel
        End Get
        Set(value As Boolean)
            _ShowDeletedOrMaxRecPanel = value
            Me.PnlDeletedAndMaxRecCount.Visible = value
        End Set
    End Property

#End Region

End Class
