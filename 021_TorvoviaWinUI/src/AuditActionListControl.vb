' Shows AuditAction records in a DevExpress grid list control built on BaseListControl, and
' handles their editing, validation, saving, deletion, reactivation and printing. Init checks the
' business object and its SysArgs before InitCommon stores the system arguments and object events
' that every later handler uses, so it must run first. Each refresh takes its filter from
' FetchGridArguments and its column setup from AfterRefreshData. Saves and deletes are wrapped in
' an object-event cache that is committed on success and dropped on failure. GridUpdateInProgress
' blocks refreshes and incoming change events while a grid save runs. Change events raised
' elsewhere in the application update or reload the grid through evtObjectChanged.
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports DevExpress.XtraGrid
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Columns
Imports System.ComponentModel
Imports DevExpress.XtraGrid.Views.Grid

''' <summary>
''' ToolboxItem(False) keeps the control out of the designer toolbox, so it is created in code and
''' set up through Init.
''' </summary>
<ToolboxItem(False)>
Public Class AuditActionListControl
    Inherits BaseListControl

    Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Throws ArgumentNullException for a missing object and NullReferenceException when its
    ''' SysArgs is not set. The object is assigned before InitCommon because InitCommon only creates
    ''' a fresh AuditAction when BusinessObject is still Nothing.
    ''' </summary>
    Public Overloads Sub Init(ByVal businessObject As AuditAction)

        If (businessObject Is Nothing) Then
            Throw New ArgumentNullException("businessObject")
        End If
        If (businessObject.SysArgs Is Nothing) Then
            Throw New NullReferenceException("SysArgs property of business object is not set")
        End If
        Me.BusinessObject = businessObject
        Me.InitCommon(businessObject.SysArgs)

    End Sub

    ''' <summary>
    ''' Stores sysArgs and its ObjectEvents in the fields that the refresh, save, delete and event
    ''' handlers read. The steps run in order: ensure a business object, set the delete permission,
    ''' load list controls, then load data only when EnableAutoDataLoading is on.
    ''' </summary>
    Protected Overrides Sub InitCommon(ByVal sysArgs As ISystemArguments)

        mSysArgs = sysArgs
        objObjectEvents = mSysArgs.ObjectEvents

        If (Me.BusinessObject Is Nothing) Then
            Me.BusinessObject = New AuditAction(sysArgs)
        End If
        ' Only Torvovia users may delete permanently.
        AllowEnforcedDelete = sysArgs.CoreApp.CurrentAppUser.IsTorvoviaUser
        LoadListControls()

        If EnableAutoDataLoading Then
            RefreshData()
        End If

    End Sub

    ''' <summary>
    ''' Wraps the base DataObject, and the getter returns Nothing when DataObject is not an
    ''' AuditAction. The setter rebuilds the data row map so AuditActionId appears as grid column
    ''' "ID" and ConcurTimeStamp as "Concur Time Stamp". HandleGridSave and AfterRefreshData use
    ''' those display names, and OnValidateGridRow uses the map to place field errors on columns.
    ''' </summary>
    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Overloads Property BusinessObject() As AuditAction
        Get
            Return TryCast(MyBase.DataObject, AuditAction)
        End Get
        Set(ByVal value As AuditAction)
            MyBase.DataObject = value
            If (value IsNot Nothing) Then
                With value
                    .DataRowMapReset()
                    .DataRowMapAdd("AuditActionId", "ID")
                    .DataRowMapAdd("ConcurTimeStamp", "Concur Time Stamp")
                End With
            End If
        End Set
    End Property

    ''' <summary>
    ''' Saves AutoRefreshOnFilterChanged, clears it, then restores it, so the flag ends with the
    ''' value it started with.
    ''' </summary>
    Public Sub LoadListControls()

        Dim savedAutoRefresh As Boolean = Me.AutoRefreshOnFilterChanged
        Me.AutoRefreshOnFilterChanged = False
        Me.AutoRefreshOnFilterChanged = savedAutoRefresh

    End Sub

    ''' <summary>
    ''' Builds the filter for each grid refresh. When deleted records are shown, it adds a
    ''' DeletedDate criterion with operator "&gt;=" and the control's DeletedDate. When HideDeleted
    ''' is True, no date criterion is set here.
    ''' </summary>
    Private Sub AuditActionListControl_FetchGridArguments(ByVal sender As Object, ByVal gridRefreshArgs As GridRefreshArguments) Handles Me.FetchGridArguments

        Dim args As New AuditAction.FilterArguments
        With args
            If (Not Me.HideDeleted) Then
                .DeletedDate(">=") = Me.DeletedDate
            End If
        End With
        gridRefreshArgs.FilterArgs = args

    End Sub

    ''' <summary>
    ''' Returns at once while HandleGridSave is running. Without a custom layout, columns are
    ''' cleared so the base refresh rebuilds them from the new data, and AfterRefreshData then hides
    ''' and sizes them. Errors are shown rather than rethrown.
    ''' </summary>
    Public Overrides Sub RefreshData()

        If (Me.GridUpdateInProgress) Then Return

        Try

            If (Me.GridView IsNot Nothing) AndAlso Not Me.CustomLayoutLoaded Then
                Me.GridView.Columns.Clear()
            End If
            MyBase.RefreshData()

        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Returns True only when every added or modified row was validated and saved by
    ''' HandleGridSave.
    ''' </summary>
    Public Function SaveChanges() As Boolean

        Return Me.HandleGridSave()

    End Function

    ''' <summary>
    ''' Nothing in KeyValues means a new record: the editor opens with id 0 (the default of i) and
    ''' an empty default-value list, then UIHasErrors is called. Otherwise the id is the first list
    ''' element or the value itself; for example, KeyValues {7} gives i = 7.
    ''' </summary>
    Public Overrides Sub EditRecordShow(ByVal sender As Object, ByVal e As EditRecordShowArguments)

        Dim i As Integer
        Dim fields As New List(Of DefaultValue)

        Try
            Dim f As AuditActionEdit
            If (e.KeyValues Is Nothing) Then
                f = New AuditActionEdit(mSysArgs)
                f.SourceGridView = Me.GridView
                f.OpenForm(i, fields)
                f.UIHasErrors()
            Else
                If (TypeOf (e.KeyValues) Is IList) Then
                    i = CInt(CType(e.KeyValues, IList)(0))
                Else
                    i = CType(e.KeyValues, Integer)
                End If
                ' Reuses an open, undisposed AuditActionEdit whose Id matches, restoring it from
                ' minimized and bringing it to front, so one record does not get a second editor;
                ' a new form opens only when none matches.
                For Each frm As Form In System.Windows.Forms.Application.OpenForms
                    If (frm.Name = "AuditActionEdit") AndAlso Not frm.IsDisposed Then
                        f = CType(frm, AuditActionEdit)
                        If (CType(f.Id, Integer) = i) Then
                            With f
                                .SourceGridView = Me.GridView
                                If (.WindowState = FormWindowState.Minimized) Then .WindowState = FormWindowState.Normal
                                .Visible = True
                                .BringToFront()
                            End With
                            Return
                        End If
                    End If
                Next
                f = New AuditActionEdit(mSysArgs)
                f.SourceGridView = Me.GridView
                f.OpenForm(i, fields)
            End If

        Catch ex As Exception
            mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)
        End Try


    End Sub

    ''' <summary>
    ''' Normalizes the keys into a list, and an empty selection shows a warning and stops. With
    ''' three keys the prompt reads "Delete the 3 selected Audit Action record(s)?", prefixed with
    ''' permanent wording when enforced delete is allowed and deleted rows are shown. The default
    ''' button is No.
    ''' </summary>
    Public Overrides Sub DeleteRecordShow(ByVal sender As Object, ByVal e As DeleteRecordShowArguments)

        Dim Title As String = "Delete Audit Action Record"

        Dim values As List(Of Object)
        If (TypeOf (e.KeyValues) Is IList) Then
            values = CType(e.KeyValues, List(Of Object))
            If (values.Count = 0) Then
                Me.MessageBoxShow("No records have been selected", "Delete Audit Action record(s)", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return
            End If
        Else
            values = New List(Of Object)
            values.Add(e.KeyValues)
        End If
        Dim msg As String = ""
        If (Me.AllowEnforcedDelete AndAlso Not Me.HideDeleted) Then
            msg = "Do you want to PERMANTLY "
        End If
        If Me.MessageBoxShow(msg & "Delete the " & values.Count.ToString & " selected Audit Action record(s)?", "Delete Audit Action Records", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then
            Return
        End If

        ' Checks every key that still exists with DeleteRecordOK before anything is deleted. A
        ' Warning that carries an ErrorMessage shows it and aborts. A Warning with only a
        ' WarningMessage asks the user whether to continue. Any other non-Ok result aborts. Keys
        ' that no longer exist skip this check but are still passed to DeleteRecordsByIds.
        For Each v As Object In values
            If Me.BusinessObject.RecordExists(v) Then
                Dim r As IMethodResult = Me.BusinessObject.DeleteRecordOK(v)
                Select Case r.Result

                    Case IMethodResult.MethodResultStatus.Ok
                        'Ok

                    Case IMethodResult.MethodResultStatus.Warning
                        If (Len(r.ErrorMessage) > 0) Then
                            Me.MessageBoxShow(r.ErrorMessage, Title, MessageBoxButtons.OK, MessageBoxIcon.Information)
                            Return
                        Else
                            If Me.MessageBoxShow("Warning: " & vbCrLf & r.WarningMessage & vbCrLf & "Continue ?", "Remove Audit Action Record", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                                Return
                            End If
                        End If

                    Case Else
                        'Error...
                        mSysArgs.ShowErr(Me, r)
                        Return

                End Select
            End If

        Next

        ' The delete runs inside the event cache: on Ok the deleted event is raised, the code
        ' waits one second, then commits; on failure or exception the cache is dropped. The last
        ' argument is True only when enforced delete is allowed and deleted rows are visible.
        Try

            objObjectEvents.CacheStart()
            Dim r As IMethodResult = Me.BusinessObject.DeleteRecordsByIds(values.ToArray, False, True, ( _
                                                                                                            Me.AllowEnforcedDelete And Not (Me.HideDeleted)
                                                                                                           ))
            If (r.Result = IMethodResult.MethodResultStatus.Ok) Then
                mSysArgs.ObjectEvents.ObjectChanged(Me.BusinessObject.GetType.Name, IObjectEvents.zalbeRexAction.deleted, values)
                Threading.Thread.Sleep(1000)
                objObjectEvents.CacheCommit()
                ' When deleted rows are hidden and the control uses a deleted date, DeletedDate
                ' moves to the server's current date.
                If (Me.UsesDeletedDate And Me.HideDeleted) Then
                    Me.DeletedDate = mSysArgs.GetServerDate
                End If
            Else
                objObjectEvents.CacheDrop()
                mSysArgs.ShowErr(Me, r)
            End If

        Catch ex As Exception
            objObjectEvents.CacheDrop()
            mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Fills a newly added grid row with the business object's defaults, and writes -1 into the
    ''' parent key column when ParentKeyColumnName is set.
    ''' </summary>
    Private Sub AuditActionListControl_InitNewRow(ByVal sender As Object, ByVal e As InitNewRowEventArgs) Handles Me.InitNewRow
        Try
            ' cast the sender to a column view
            Dim view As ColumnView = CType(sender, ColumnView)
            ' get the INew row
            Dim rowINew As DataRow = view.GetDataRow(e.RowHandle)
            ' initialize it
            Me.BusinessObject.InitDataRow(rowINew)
            If (Len(Me.ParentKeyColumnName) > 0) Then
                rowINew(Me.ParentKeyColumnName) = -1
            End If
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Serves both the grid's own row validation and HandleGridSave. It loads the row into the
    ''' business object, runs ValidateRecord, and adds a duplicate error when FetchListTestUnique
    ''' fails against the grid's data.
    ''' </summary>
    Overrides Sub OnValidateGridRow(ByVal view As GridView, ByVal row As DataRow, ByVal e As ValidateRowEventArgs)


        Dim r As IMethodResult
        Dim columnName As String
        Dim errorMessage As String
        Dim errors As List(Of IValidateRecordResult)

        Try

            Me.BusinessObject.SkipDbUniquesness = True

            view.ClearColumnErrors()
            row.ClearErrors()

            ' If the row cannot be loaded, the row is marked invalid with that message and no
            ' further checks run.
            r = Me.BusinessObject.OpenDataRow(row)
            If (r.Result <> IMethodResult.MethodResultStatus.Ok) Then
                e.Valid = False
                e.ErrorText = r.ErrorMessage
                Return
            End If
            errors = Me.BusinessObject.ValidateRecord()
            If Not Me.BusinessObject.FetchListTestUnique(Me.GridDatasource, row) Then
                errors.Add(New ValidateRecordResult("AuditActionId", "Record already exists."))
            End If
            If errors.Count > 0 Then
                e.Valid = False
                errorMessage = ""
                ' Each error is mapped to its grid column. Visible columns get a warning marker,
                ' while hidden or unmapped ones add their message, one per line, to ErrorText and
                ' RowError. For example, one error on a visible column and one on a hidden column
                ' leave only the hidden one's text. If every error is on a visible column,
                ' ErrorText stays empty even though the row is invalid.
                For Each vre As ValidateRecordResult In errors
                    columnName = Me.BusinessObject.GetDataRowMapFieldName(vre.FieldName)
                    If view.Columns(columnName) IsNot Nothing Then
                        If view.Columns(columnName).VisibleIndex < 0 Then
                            errorMessage &= vre.ErrorMessage & vbNewLine
                        Else
                            view.SetColumnError(view.Columns(columnName), vre.ErrorMessage, DevExpress.XtraEditors.DXErrorProvider.ErrorType.Warning)
                        End If
                    Else
                        errorMessage &= vre.ErrorMessage & vbNewLine
                    End If
                Next
                e.ErrorText = errorMessage
                row.RowError = errorMessage
            Else
                e.ErrorText = ""
                e.Valid = True
            End If

        Catch ex As Exception
            e.Valid = False
            mSysArgs.ShowErr(Me, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Only DataTable or DataView sources can be saved; any other source shows an error and returns
    ''' False. GridUpdateInProgress stays set for the whole save and is reset in Finally on every
    ''' exit, including the GoTo jumps. An empty table returns True without opening the cache.
    ''' </summary>
    Public Overrides Function HandleGridSave() As Boolean

        Dim r As IMethodResult
        Dim dt As DataTable = Nothing
        Dim aRow As DataRow
        Dim rowState As DataRowState
        Dim e As ValidateRowEventArgs
        Dim datasource As Object

        Try

            Me.GridUpdateInProgress = True
            datasource = Grid.DataSource
            Select Case datasource.GetType.Name
                Case "DataTable"
                    dt = CType(Grid.DataSource, DataTable)
                Case "DataView"
                    dt = CType(Grid.DataSource, DataView).Table
                Case Else
                    mSysArgs.ShowErr(Me, "Grid Datasource is not able to be saved! (non Datatable)")
                    GoTo ExitWithError

            End Select

            If (dt IsNot Nothing) Then

                If (dt.Rows.Count > 0) Then

                    objObjectEvents.CacheStart()

                    ' Only Added and Modified rows are saved. Each one is loaded, validated and
                    ' saved in turn, and the first failure drops the cache and stops the loop.
                    ' Rows saved before the failure keep their accepted state.
                    For Each aRow In dt.Rows

                        rowState = aRow.RowState
                        Select Case rowState

                            Case DataRowState.Added, DataRowState.Modified
                                'Ok
                            Case DataRowState.Deleted
                                Continue For
                            Case Else
                                Continue For

                        End Select

                        r = Me.BusinessObject.OpenDataRow(aRow)
                        If (r.Result <> IMethodResult.MethodResultStatus.Ok) Then
                            objObjectEvents.CacheDrop()
                            mSysArgs.ShowErr(Me, r)
                            GoTo ExitWithError
                        End If

                        ' Row handle 0 is used only to build the event arguments, and gvList
                        ' receives any column error markers.
                        e = New ValidateRowEventArgs(0, aRow)
                        Me.OnValidateGridRow(Me.gvList, aRow, e)
                        If Not e.Valid Then
                            objObjectEvents.CacheDrop()
                            If (Len(e.ErrorText) > 0) Then
                                mSysArgs.ShowErr(Me, e.ErrorText)
                            End If
                            GoTo ExitWithError
                        End If

                        r = Me.BusinessObject.SaveRecord
                        Select Case r.Result
                            Case IMethodResult.MethodResultStatus.Ok
                                ' Column 0 is the ID column, so a new row takes the ID assigned by
                                ' the save. The new concurrency stamp is copied back as well, and
                                ' AcceptChanges keeps the row from being saved again.
                                If Not aRow.Item(0).Equals(Me.BusinessObject.ID) Then
                                    aRow.Item(0) = Me.BusinessObject.ID
                                End If
                                If Not aRow.Item("Concur Time Stamp").Equals(Me.BusinessObject.ConcurTimeStamp) Then
                                    aRow.Item("Concur Time Stamp") = Me.BusinessObject.ConcurTimeStamp
                                End If
                                aRow.AcceptChanges()

                            Case Else
                                objObjectEvents.CacheDrop()
                                mSysArgs.ShowErr(Me, r)
                                GoTo ExitWithError

                        End Select

                    Next

                    ' Runs only when every pending row was saved. It accepts the whole table and
                    ' commits the cached object-type events.
                    dt.AcceptChanges()
                    objObjectEvents.CacheObjectTypeCommit()

                End If

            End If

            Return True

        Catch ex As Exception
            objObjectEvents.CacheDrop()
            mSysArgs.ShowErr(Me, ex)
        Finally
            Me.GridUpdateInProgress = False
        End Try

ExitWithError:
        Return False

    End Function

    ''' <summary>
    ''' Runs only without a custom layout, between BeginUpdate and an EndUpdate in Finally, so the
    ''' view is always unlocked. It hides column 0 (the ID) and "Concur Time Stamp", shows "Deleted
    ''' Date" only when deleted rows are shown, and makes visible columns editable in editable
    ''' grids.
    ''' </summary>
    Private Sub AuditActionListControl_AfterRefreshData(ByVal sender As Object) Handles Me.AfterRefreshData

        If (Me.GridView IsNot Nothing) Then
            If Not Me.CustomLayoutLoaded Then
                With Me.GridView
                    Try

                        .BeginUpdate()

                        If (.Columns.Count > 0) Then

                            .Columns(0).Visible = False 'the id

                            .Columns("Concur Time Stamp").Visible = False

                            .Columns("Deleted Date").Visible = Not Me.HideDeleted

                            Dim col As GridColumn
                            Dim fieldname As String
                            If (Me.GridEditable) Then
                                For Each col In .Columns
                                    If col.Visible Then
                                        fieldname = col.FieldName
                                        col.OptionsColumn.AllowEdit = True
                                    End If
                                    col = Nothing
                                Next
                            End If
                            Dim parentKey As String = Me.ParentKeyColumnName
                            Me.VisibleColumnIndexesReset()

                            ' If the focused column is hidden, focus moves to the first visible
                            ' column that allows focus.
                            If (.FocusedColumn IsNot Nothing) Then
                                If .FocusedColumn.VisibleIndex < 0 Then
                                    Dim vc As GridColumn
                                    For Each vc In .VisibleColumns
                                        If vc.OptionsColumn.AllowFocus Then
                                            .FocusedColumn = vc
                                            Exit For
                                        End If
                                    Next
                                End If
                            End If
                            ' Alignment, fixed widths and best fit are applied first, and the
                            ' saved layout is loaded after these defaults.
                            UIHelper.XtraGridViewSetAllGridColumnAlignsByDataType(Me.GridView)
                            .OptionsView.ColumnAutoWidth = False
                            .BestFitColumns()

                            LoadGridLayout(mSysArgs)

                        End If

                    Catch ex As Exception
                        mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)
                    Finally
                        .EndUpdate()
                    End Try
                End With
            End If
        End If

    End Sub

    ''' <summary>
    ''' Events are ignored once the control is disposed or while its own save is running, and only
    ''' the "AuditAction" object type is handled.
    ''' </summary>
    Private Sub objObjectEvents_evtObjectChanged(ObjectType As String, Action As IObjectEvents.zalbeRexAction, Values As Object) Handles objObjectEvents.evtObjectChanged

        Dim idx As Integer

        Try

            If (Me.IsDisposed) Then Return
            If (Me.GridUpdateInProgress) Then Return

            Select Case ObjectType

                Case "AuditAction"

                    ' changed elsewhere in the application - test for changes and reload if necessary
                    Select Case Action

                        ' Created or modified records trigger a change check and reload only in
                        ' read-only grids, so an editable grid with pending edits is left as it
                        ' is.
                        Case IObjectEvents.zalbeRexAction.created, IObjectEvents.zalbeRexAction.modified
                            If Not Me.GridEditable Then
                                Me.CheckForChangesAndRefreshData(Values)
                            End If

                        ' Removes the deleted ids and keeps focus near where it was, clamped to
                        ' the last row. For example, focus on handle 5 with 3 rows left selects
                        ' handle 2.
                        Case IObjectEvents.zalbeRexAction.deleted
                            With Me.gvList
                                idx = .FocusedRowHandle
                                Me.BaseRowRemoveById(Values)
                                If idx > .RowCount - 1 Then idx = .RowCount - 1
                                .SelectRow(idx)
                            End With
                        Case IObjectEvents.zalbeRexAction.reactivated
                            Me.CheckForChangesAndRefreshData()
                    End Select

            End Select

        Catch ex As Exception
            mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)
        End Try

    End Sub

    Private Sub objObjectEvents_evtSendMessage(MessageId As Long, Message As Object) Handles objObjectEvents.evtSendMessage

        Select Case MessageId
            Case 0

            Case Else

        End Select

    End Sub

    Private Function GetReportCriteria() As String

        Return ""

    End Function

    ''' <summary>
    ''' The header shows the list title and the current user name. Landscape is chosen when the view
    ''' has more than four columns, counting hidden ones, so five columns print landscape. Criteria
    ''' comes from GetReportCriteria, which returns an empty string.
    ''' </summary>
    Public Overrides Sub PrintGrid(ByVal previewFirst As Boolean)

        Dim psa As New BeforeGridPrintEventArguments

        Try

            With psa
                .Title = "Audit Action List"
                .SubTitle = ""
                .Criteria = GetReportCriteria()
                .UserName = mSysArgs.AppUserName
                .FooterText = ""
                .Landscape = (GridView.Columns.Count > 4)
            End With

            Me.BasePrintGrid(previewFirst, psa)

        Catch ex As Exception

            mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)

        End Try

    End Sub

    ''' <summary>
    ''' A list reactivates each id in turn, and a single value reactivates one. Every key must
    ''' convert with CInt, and an exception stops the remaining ids and shows the error.
    ''' </summary>
    Private Sub AuditActionListControl_ReactivateDeleted(ByVal value As Object) Handles Me.ReactivateDeleted

        Try

            With Me.BusinessObject
                If (TypeOf (value) Is IList) Then
                    For Each v As Object In CType(value, List(Of Object))
                        .ReActivateRecord(CInt(v))
                    Next
                Else
                    .ReActivateRecord(CInt(value))
                End If
            End With

        Catch ex As Exception
            mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Reloads only when AutoRefreshOnFilterChanged is set, so the new DeletedDate reaches the
    ''' filter built in FetchGridArguments.
    ''' </summary>
    Private Sub AuditActionListControl_DeletedDateChanged(ByVal value As Date) Handles Me.DeletedDateChanged

        Try
            If Me.AutoRefreshOnFilterChanged Then
                Me.RefreshData()
            End If
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try

    End Sub

End Class
