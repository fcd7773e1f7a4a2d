' Provides a filterable grid list of error log records, with a date range, a user combo and a
' tri-state submitted check box as filters, plus add, edit, delete, in-grid save, bulk purge and
' print actions. Init stores the business object and calls InitCommon, which loads the filter
' controls, sets a default date range and may load data. Each refresh pulls its filter criteria
' from FetchGridArguments, and AfterRefreshData then lays out the columns unless a custom layout
' was loaded. Grid saves and deletes run inside an object-events cache that is committed on
' success and dropped on failure. GridUpdateInProgress blocks both RefreshData and external change
' notifications while a save is running.
Imports DevExpress.XtraEditors
Imports Torvovia.Core
Imports Torvovia.Interfaces

Public Class ErrorLogListControl

    ''' <summary>
    ''' Entry point for hosting code. The business object must carry SysArgs because InitCommon
    ''' reads the current user, the combo data and the error handler from it.
    ''' </summary>
    Public Overloads Sub Init(ByVal businessObject As ErrorLog)

        If businessObject Is Nothing Then Throw New ArgumentNullException("businessObject")
        If businessObject.SysArgs Is Nothing Then Throw New ArgumentNullException("SysArgs property of business object is not set")

        ' Assigned before InitCommon so that InitCommon keeps this instance instead of creating a
        ' fresh ErrorLog.
        Me.BusinessObject = businessObject
        InitCommon(businessObject.SysArgs)

    End Sub

    ''' <summary>
    ''' Shared setup for every init path. mSysArgs is stored first because the combo load, the
    ''' AppUser property and every error handler below read it.
    ''' </summary>
    Protected Overrides Sub InitCommon(sysArgs As ISystemArguments)

        mSysArgs = sysArgs

        ' Covers init paths that never assigned a business object, so later code can use
        ' BusinessObject without a null check.
        If BusinessObject Is Nothing Then BusinessObject = New ErrorLog(sysArgs)

        ' Only Torvovia users may delete permanently.
        AllowEnforcedDelete = (sysArgs.CoreApp.CurrentAppUser.IsTorvoviaUser)

        ' Adds a per-group row count to grouped rows, counted over the Id column.
        GridView.GroupSummary.Add(DevExpress.Data.SummaryItemType.Count, colId.FieldName, Nothing, "Error Count: {0}")

        ' Runs before the date range is set, so the user combo is filled and reset to "no user"
        ' before any refresh can happen.
        LoadListControls()

        ' Init date range picker
        FromErrorTime = Now.AddDays(-7)
        ' The upper bound is tomorrow rather than now, so errors logged later today still fall
        ' inside the range. For example, at noon the range runs from noon seven days ago to noon
        ' tomorrow.
        ToErrorTime = Now.AddDays(1)

        If EnableAutoDataLoading Then RefreshData()

    End Sub

    ''' <summary>
    ''' Also decides which print path PrintGrid takes: a true value prints through the dedicated
    ''' error log report instead of the base grid print.
    ''' </summary>
    Public Property GridShowPreview As Boolean
        Get
            Return GridView.OptionsView.ShowPreview
        End Get
        Set(value As Boolean)
            GridView.OptionsView.ShowPreview = value
        End Set
    End Property

    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Property BusinessObject() As ErrorLog
        Get
            ' Returns Nothing when DataObject holds any other type, so callers get no cast
            ' exception from this getter.
            If TypeOf Me.DataObject Is ErrorLog Then Return DirectCast(Me.DataObject, ErrorLog) Else Return Nothing
        End Get
        Set(ByVal Value As ErrorLog)
            ' The map is reset before it is added to, so assigning a business object twice does
            ' not duplicate entries. It links field names to grid captions, for example ErrorLogId
            ' to the "ID" column. OnValidateGridRow uses this map to find the column for an error,
            ' and HandleGridSave writes back to the "Concur Time Stamp" caption.
            Me.DataObject = Value
            If Not Value Is Nothing Then
                With Value
                    .DataRowMapReset()
                    .DataRowMapAdd("ErrorLogId", "ID")
                    .DataRowMapAdd("ConcurTimeStamp", "Concur Time Stamp")
                End With
            End If
        End Set
    End Property

#Region "Filter properties"

    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Property FromErrorTime() As DateTime
        Get
            ' CDate throws if the range control holds a value that cannot be converted to a date.
            Return CDate(rsDtrErrorTime.FromValue)
        End Get
        Set(value As DateTime)
            rsDtrErrorTime.FromValue = value
        End Set
    End Property

    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Property ToErrorTime() As DateTime
        Get
            Return CDate(rsDtrErrorTime.ToValue)
        End Get
        Set(value As DateTime)
            rsDtrErrorTime.ToValue = value
        End Set
    End Property

    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Property AppUserId() As Integer?
        Get
            ' CInt of an empty EditValue gives 0, so both an empty combo and an explicit 0 read as
            ' Nothing, which means no user filter.
            If CInt(CmbAppUserId.EditValue) = 0 Then Return Nothing Else Return CInt(CmbAppUserId.EditValue)
        End Get
        Set(value As Integer?)
            CmbAppUserId.EditValue = value
        End Set
    End Property

    ''' <summary>
    ''' Cache for the AppUser property. It is rebuilt lazily and cleared if opening a record fails.
    ''' </summary>
    Private _appUser As AppUser

    ''' <summary>
    ''' Follows the user filter. It returns the cached record unchanged when its ID already matches
    ''' AppUserId, moves to a blank new record when there is no filter, and otherwise opens the
    ''' selected user.
    ''' </summary>
    Public ReadOnly Property AppUser() As AppUser
        Get

            If _appUser Is Nothing Then
                _appUser = New Core.AppUser(mSysArgs)
                ' The first call starts from a new blank record, so ID can be Nothing and the
                ' comparison below is skipped.
                _appUser.AddNew()
            End If

            With _appUser
                If Not (.ID Is Nothing OrElse AppUserId Is Nothing) Then
                    If CInt(.ID) = AppUserId.Value Then Return _appUser
                End If
                If AppUserId Is Nothing Then
                    .AddNew()
                Else
                    Dim result As IMethodResult = .OpenRecord(AppUserId)
                    If result.Result <> IMethodResult.MethodResultStatus.Success Then
                        ' The cache is cleared before throwing, so the next read starts again from
                        ' a new record instead of reusing one left in an unknown state.
                        _appUser = Nothing
                        Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                    End If
                End If
            End With

            Return _appUser

        End Get
    End Property

    ''' <summary>
    ''' Fills the user combo through the shared loader and passes DeletedDate to it. The handler for
    ''' AppUser change events calls this again to reload the list.
    ''' </summary>
    Private Sub AppUserIdControlLoad()

        ControlLoadsModule.CmbAppUserIdLoad(mSysArgs, CmbAppUserId, Constants.addItemIndex.None, DeletedDate)

    End Sub

    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Property Submitted As CheckState
        Get
            Return ChkSubmitted.CheckState
        End Get
        Set(value As CheckState)
            ChkSubmitted.CheckState = value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Reloads the filter combos without letting their change events trigger refreshes. The
    ''' auto-refresh flag is saved, switched off and then restored to its previous value.
    ''' </summary>
    Public Sub LoadListControls()

        Dim burst As Boolean = AutoRefreshOnFilterChanged
        AutoRefreshOnFilterChanged = False

        AppUserIdControlLoad()
        ' Resets the filter to 0, which the AppUserId getter reports as Nothing, so no user filter
        ' applies after a reload.
        AppUserId = 0

        AutoRefreshOnFilterChanged = burst

    End Sub

    ''' <summary>
    ''' Called by the base control on each refresh to collect query criteria from the filter
    ''' controls. Each filter is added only when it narrows the list.
    ''' </summary>
    Private Sub ErrorLogListControl_FetchGridArguments(sender As Object, gridRefreshArgs As GridRefreshArguments) Handles Me.FetchGridArguments

        Dim filterArgs As New ErrorLog.FilterArguments()

        With filterArgs
            ' The date range is applied only when the From value differs from the empty-date
            ' constant. ToErrorTime is then passed as the upper bound whatever its value.
            If FromErrorTime <> Constants.EmptyDateValue Then .ErrorTimeRangeSet(FromErrorTime, ToErrorTime)
            If Not (AppUserId Is Nothing OrElse AppUserId = 0) Then .AppUserId("=") = AppUserId
            ' The tri-state box maps Checked to Submitted = True and Unchecked to Submitted =
            ' False. Indeterminate adds no condition, so submitted and unsubmitted rows both
            ' appear.
            Select Case Submitted
                Case CheckState.Checked
                    .Submitted("=") = True
                Case CheckState.Unchecked
                    .Submitted("=") = False
            End Select
        End With

        gridRefreshArgs.FilterArgs = filterArgs

    End Sub

    ''' <summary>
    ''' Skipped while HandleGridSave is running, so a refresh cannot reload the grid halfway through
    ''' a save. Any exception is shown rather than rethrown.
    ''' </summary>
    Public Overrides Sub RefreshData()

        If GridUpdateInProgress Then Exit Sub

        Try
            ' Without a saved custom layout, the columns are cleared so the base refresh rebuilds
            ' them, and AfterRefreshData can apply its default column setup to fresh columns.
            If Not GridView Is Nothing AndAlso Not Me.CustomLayoutLoaded Then
                GridView.Columns.Clear()
            End If
            MyBase.RefreshData()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try

    End Sub

    Public Function SaveChanges() As Boolean

        Return HandleGridSave()

    End Function

    ''' <summary>
    ''' Opens the edit form in add mode when no key is given, or in edit mode for the given key. The
    ''' current filter values become default values, so a new record starts with the filtered user
    ''' and submitted state.
    ''' </summary>
    Overrides Sub EditRecordShow(sender As Object, e As EditRecordShowArguments)
        Try
            Dim frmErrLogEdit As ErrorLogEdit
            Dim recordID As Integer = 0
            Dim defaultValues As New List(Of DefaultValue)

            defaultValues.Add(New DefaultValue("AppUserId", AppUserId))
            Select Case Submitted
                Case CheckState.Checked
                    defaultValues.Add(New DefaultValue("Submitted", True))
                Case CheckState.Unchecked
                    defaultValues.Add(New DefaultValue("Submitted", False))
            End Select

            If e.KeyValues Is Nothing Then 'Add Mode
                frmErrLogEdit = New ErrorLogEdit(mSysArgs)
                frmErrLogEdit.SourceGridView = GridView
                frmErrLogEdit.OpenForm(recordID, defaultValues)
                ' In add mode the form is opened with record ID 0, and the defaults above fill its
                ' fields.
                frmErrLogEdit.UIHasErrors()
            Else    'Edit mode
                If TypeOf e.KeyValues Is IList Then
                    ' With multiple selection the key arrives as a list, and only its first
                    ' element is edited.
                    recordID = DirectCast(e.KeyValues, IList)(0)
                Else
                    recordID = e.KeyValues
                End If
                'Find an open edit form with same Id passed in
                For Each f As Form In System.Windows.Forms.Application.OpenForms
                    ' Matched by form name and record Id. If that record is already open, its form
                    ' is restored and brought forward, and no second copy is opened.
                    If f.Name = "ErrorLogEdit" AndAlso Not f.IsDisposed Then
                        frmErrLogEdit = DirectCast(f, ErrorLogEdit)
                        If CInt(frmErrLogEdit.Id) = recordID Then
                            With frmErrLogEdit
                                .SourceGridView = GridView
                                If .WindowState = FormWindowState.Minimized Then .WindowState = FormWindowState.Normal
                                .Visible = True
                                .BringToFront()
                            End With
                            Exit Sub
                        End If
                    End If
                Next
                'An open form for the record is NOT found, so instantiate a new form instance
                frmErrLogEdit = New ErrorLogEdit(mSysArgs)
                frmErrLogEdit.SourceGridView = GridView
                frmErrLogEdit.OpenForm(recordID, defaultValues)
            End If

        Catch ex As Exception
            Me.mSysArgs.ShowErr(Me, MyBase.GetType.Name & " ." & System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Deletes the selected records in two passes. First every existing record is checked with
    ''' DeleteRecordOK, and any refusal can stop the whole operation before anything is deleted.
    ''' Then all records are removed in one batch call.
    ''' </summary>
    Overrides Sub DeleteRecordShow(sender As Object, e As DeleteRecordShowArguments)

        Dim myResult As IMethodResult
        Dim recordIds As List(Of Object)
        Dim caption As String = "Delete Error Log Record"
        If TypeOf e.KeyValues Is IList Then
            recordIds = DirectCast(e.KeyValues, List(Of Object))
            If Not recordIds.Count > 0 Then
                XtraMessageBox.Show("No records have been selected", "Delete Error Log record(s)", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If
        Else
            recordIds = New List(Of Object) From {e.KeyValues}
        End If

        Dim enforceString As String = ""
        ' The prompt mentions a permanent delete only under the same condition that is passed as
        ' the enforce flag to DeleteRecordsByIds, so the wording matches what will happen.
        If AllowEnforcedDelete AndAlso Not HideDeleted Then
            enforceString = "Do you want to PERMANENTLY "
        End If

        If XtraMessageBox.Show(enforceString & "Delete the " & recordIds.Count.ToString & " selected Error Log record(s)?", "Delete Error Log Records", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.No Then
            Exit Sub
        End If

        For Each id In recordIds
            ' Ids that no longer exist are not checked here but are still passed to the batch
            ' delete below.
            If BusinessObject.RecordExists(id) Then
                myResult = BusinessObject.DeleteRecordOK(id)
                Select Case myResult.Result
                    Case IMethodResult.MethodResultStatus.Success
                    ' SuccessCancel with an error message blocks the delete outright. With only a
                    ' warning, the user may choose to continue with the next record.
                    Case IMethodResult.MethodResultStatus.SuccessCancel 'Not Ok to Delete Status
                        If Len(myResult.ErrorMessage) > 0 Then
                            XtraMessageBox.Show(myResult.ErrorMessage, caption, MessageBoxButtons.OK, MessageBoxIcon.Information)
                            Exit Sub
                        Else
                            If XtraMessageBox.Show("Warning: " & vbNewLine & myResult.WarningMessage & vbNewLine & "Continue ?", "Remove Error Log Record", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
                                Exit Sub
                            End If
                        End If
                    ' Any other status is treated as a failure, and the delete is abandoned before
                    ' the batch call.
                    Case Else
                        mSysArgs.ShowErr(Me, myResult)
                        Exit Sub
                End Select
            End If
        Next

        Try
            ' Events raised during the delete are collected in the cache. They are committed only
            ' after the batch succeeds and dropped on failure or exception.
            objObjectEvents.CacheStart()

            myResult = BusinessObject.DeleteRecordsByIds(recordIds.ToArray, False, True, AllowEnforcedDelete AndAlso Not HideDeleted)
            If myResult.Result <> IMethodResult.MethodResultStatus.Success Then
                objObjectEvents.CacheDrop()
                mSysArgs.ShowErr(Me, myResult)
                Exit Sub
            End If

            ' Raises one rDeleted notification carrying the full id list, so open lists can remove
            ' the rows.
            mSysArgs.ObjectEvents.ObjectChanged(BusinessObject.GetType.Name, IObjectEvents.zalbeRexAction.rDeleted, recordIds)

            'Wait before clearing the cache, to allow off thread firing of delete events
            Threading.Thread.Sleep(1000)

            objObjectEvents.CacheCommit()

            ' When deleted rows are hidden by a deleted-date cutoff, the cutoff is moved to the
            ' current server time.
            If UsesDeletedDate AndAlso HideDeleted Then
                DeletedDate = mSysArgs.GetServerDate
            End If

        Catch ex As Exception
            objObjectEvents.CacheDrop()
            mSysArgs.ShowErr(Me, MyBase.GetType.Name & " ." & System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Seeds a row added directly in the grid with the business object's defaults. The parent key
    ''' is set to -1, and the user and submitted values are copied from the active filters. A 0 or
    ''' empty user filter counts as false, so no user is written.
    ''' </summary>
    Private Sub ErrorLogListControl_InitNewRow(sender As Object, e As DevExpress.XtraGrid.Views.Grid.InitNewRowEventArgs) Handles Me.InitNewRow
        Try
            Dim nr As DataRow = DirectCast(sender, DevExpress.XtraGrid.Views.Base.ColumnView).GetDataRow(e.RowHandle)
            BusinessObject.InitDataRow(nr)
            If Len(ParentKeyColumnName) > 0 Then nr(ParentKeyColumnName) = -1
            If AppUserId Then nr("AppUserId") = AppUserId
            Select Case Submitted
                Case CheckState.Checked
                    nr("Submitted") = 1
                Case CheckState.Unchecked
                    nr("Submitted") = 0
            End Select
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Validates a grid row by loading it into the business object and running its record
    ''' validation. The database uniqueness check is switched off and replaced by a uniqueness test
    ''' against the rows already in the grid.
    ''' </summary>
    Overrides Sub OnValidateGridRow(view As DevExpress.XtraGrid.Views.Grid.GridView, row As DataRow, e As DevExpress.XtraGrid.Views.Base.ValidateRowEventArgs)

        Try
            BusinessObject.SkipDbUniquesness = True
            view.ClearColumnErrors()
            row.ClearErrors()
            ' If the row cannot be loaded, the load error is reported alone and field validation
            ' is skipped.
            Dim myResult As IMethodResult = BusinessObject.OpenDataRow(row)

            If myResult.Result <> IMethodResult.MethodResultStatus.Success Then
                e.Valid = False
                e.ErrorText = myResult.ErrorMessage
                Exit Sub
            End If

            'Check DB data validity
            Dim myValidateRecordResults As List(Of IValidateRecordResult) = BusinessObject.ValidateRecord

            'Check for uniqueness in list of records fetched by UI
            If Not BusinessObject.FetchListTestUnique(GridDatasource, row) Then
                myValidateRecordResults.Add(New ValidateRecordResult("ErrorLogId", "Record already exists."))
            End If

            If myValidateRecordResults.Count > 0 Then
                e.Valid = False
                Dim sb As New Text.StringBuilder
                Dim gridColumn As String
                For Each res As ValidateRecordResult In myValidateRecordResults
                    ' Each field name is mapped to its grid caption. Errors on visible columns are
                    ' shown on the column. Errors on hidden or unmapped columns are gathered into
                    ' the row error text, so they are still visible to the user.
                    gridColumn = BusinessObject.GetDataRowMapFieldName(res.FieldName)
                    If view.Columns(gridColumn) IsNot Nothing Then
                        If view.Columns(gridColumn).VisibleIndex < 0 Then
                            sb.AppendLine(res.ErrorMessage)
                        Else
                            view.SetColumnError(view.Columns(gridColumn), res.ErrorMessage)
                        End If
                    Else
                        sb.AppendLine(res.ErrorMessage)
                    End If
                Next
                e.ErrorText = sb.ToString
                ' The combined text is also stored on the DataRow, so the error stays with the row
                ' outside the grid view.
                row.RowError = e.ErrorText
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
    ''' Saves every Added or Modified row one at a time. Each row is loaded, validated and saved,
    ''' and its new ID and concurrency stamp are written back. The first failure drops the cached
    ''' events and returns False, while rows saved before it stay saved and accepted. Rows in any
    ''' other state, including Deleted, are not processed here.
    ''' </summary>
    Overrides Function HandleGridSave() As Boolean

        Try
            ' Set for the whole save and cleared in Finally. While it is set, RefreshData and the
            ' object-changed handler do nothing.
            GridUpdateInProgress = True

            Dim sourceTable As DataTable

            ' The type is checked by name. Any source other than a DataTable or DataView is
            ' refused, because rows need their RowState.
            Select Case Grid.DataSource.GetType.Name       'If data source was a table it was converted to a dataview when grid was filled
                Case "DataTable"
                    sourceTable = DirectCast(Grid.DataSource, DataTable)
                Case "DataView"
                    sourceTable = DirectCast(Grid.DataSource, DataView).Table
                Case Else
                    sourceTable = Nothing
                    mSysArgs.ShowErr(Me, "Grid Datasource is not able to be saved! (non Datatable)")
                    Return False
            End Select

            If Not sourceTable Is Nothing Then
                ' An empty table returns True without starting the cache.
                If sourceTable.Rows.Count > 0 Then

                    objObjectEvents.CacheStart()

                    Dim myResult As IMethodResult

                    For Each row As DataRow In sourceTable.Rows

                        Select Case row.RowState
                            Case DataRowState.Added, DataRowState.Modified

                                myResult = BusinessObject.OpenDataRow(row)
                                If myResult.Result <> IMethodResult.MethodResultStatus.Success Then
                                    objObjectEvents.CacheDrop()
                                    mSysArgs.ShowErr(Me, myResult)
                                    Return False
                                End If

                                Dim v As New DevExpress.XtraGrid.Views.Base.ValidateRowEventArgs(0, row)
                                ' Runs the same validation as interactive row editing. A result
                                ' with no text still fails the save, but no message is shown.
                                OnValidateGridRow(gvList, row, v)
                                If v.Valid = False Then
                                    objObjectEvents.CacheDrop()
                                    If Len(v.ErrorText) > 0 Then
                                        mSysArgs.ShowErr(Me, v.ErrorText)
                                    End If
                                    Return False
                                End If

                                myResult = BusinessObject.SaveRecord

                                Select Case myResult.Result
                                    Case IMethodResult.MethodResultStatus.Success
                                        ' Column 0 is taken to hold the key, so a newly added row
                                        ' gets the ID the database assigned.
                                        If Not row(0).Equals(BusinessObject.ID) Then
                                            row(0) = BusinessObject.ID
                                        End If
                                        If Not row.Item("Concur Time Stamp").Equals(BusinessObject.ConcurTimeStamp) Then
                                            row.Item("Concur Time Stamp") = BusinessObject.ConcurTimeStamp
                                        End If

                                        ' Accepting each row as it saves means a later failure
                                        ' does not make already saved rows look unsaved.
                                        row.AcceptChanges()

                                    Case Else
                                        objObjectEvents.CacheDrop()
                                        mSysArgs.ShowErr(Me, myResult)
                                        Return False
                                End Select

                        End Select

                    Next row

                    sourceTable.AcceptChanges()

                    ' Commits only the cached events of this object type, unlike DeleteRecordShow,
                    ' which calls CacheCommit.
                    objObjectEvents.CacheObjectTypeCommit()

                End If

            End If

            Return True

        Catch ex As Exception
            objObjectEvents.CacheDrop()
            mSysArgs.ShowErr(Me, ex)
        Finally
            GridUpdateInProgress = False
        End Try

        Return False

    End Function

#Region " Private object events handler code"

    ''' <summary>
    ''' Applies the default column layout after each refresh unless a custom layout is loaded.
    ''' BeginUpdate and EndUpdate wrap the changes so the grid redraws once.
    ''' </summary>
    Private Sub ErrorLogListControl_AfterRefreshData(sender As Object) Handles Me.AfterRefreshData

        If GridView Is Nothing Then Exit Sub

        If Not Me.CustomLayoutLoaded Then

            Try

                With GridView
                    .BeginUpdate()

                    Dim visibleCols As New List(Of String)
                    If (.Columns.Count > 0) Then
                        ' Despite the list's name, every field added here is passed to
                        ' HideGridColumn. That covers the first column, AppUserId, App User when a
                        ' non-zero user filter is set, Submitted when the box is Indeterminate,
                        ' and the concurrency stamp.
                        visibleCols.Add(.Columns(0).FieldName)

                        visibleCols.Add("AppUserId")
                        If AppUserId Then visibleCols.Add("App User")
                        If Submitted = CheckState.Indeterminate Then
                            visibleCols.Add("Submitted")
                        End If

                        visibleCols.Add("Concur Time Stamp")

                        'hide unwanted columns
                        For Each fieldName In visibleCols
                            UIHelper.DevExpressGrid.HideGridColumn(GridView, fieldName)
                        Next

                        If GridEditable Then
                            Dim fieldName As String
                            For Each col As DevExpress.XtraGrid.Columns.GridColumn In .Columns
                                If col.Visible Then
                                    fieldName = col.FieldName
                                    col.OptionsColumn.AllowEdit = True
                                End If
                            Next
                        End If

                        'hide master key column if in child mode
                        Select Case ParentKeyColumnName
                            Case "ErrorTime"
                                .Columns("ErrorTime").Visible = False
                                .Columns("Error Time").Visible = False
                            Case "AppUserId"
                                .Columns("AppUserId").Visible = False
                                .Columns("App User").Visible = False
                            Case "Submitted"
                                .Columns("Submitted").Visible = False
                                .Columns("Submitted").Visible = False
                        End Select

                        'Set visibleindexes to zero no matter what to avoid hiding effects
                        VisibleColumnIndexesReset()

                        'Set focus to first visible column
                        If Not .FocusedColumn Is Nothing Then
                            ' If hiding left focus on an invisible column, focus moves to the
                            ' first visible column that accepts focus.
                            If .FocusedColumn.VisibleIndex < 0 Then
                                For Each col As DevExpress.XtraGrid.Columns.GridColumn In .VisibleColumns
                                    If col.OptionsColumn.AllowFocus Then
                                        .FocusedColumn = col
                                        Exit For
                                    End If
                                Next
                            End If
                        End If

                        If .Columns.Count > 0 Then
                            With .Columns("Error Time")
                                .DisplayFormat.FormatType = DevExpress.Utils.FormatType.DateTime
                                ' "g" shows the short date and short time, and DateRange grouping
                                ' groups rows into date intervals.
                                .DisplayFormat.FormatString = "g"
                                .GroupInterval = DevExpress.XtraGrid.ColumnGroupInterval.DateRange
                            End With
                        End If

                        UIHelper.XtraGridViewSetAllGridColumnAlignsByDataType(GridView)

                        .OptionsView.ColumnAutoWidth = False
                        .BestFitColumns()

                        ' The saved layout is loaded last, so anything it stores overrides the
                        ' defaults set above.
                        LoadGridLayout(mSysArgs)

                    End If


                End With

            Catch ex As Exception
                mSysArgs.ShowErr(Me, MyBase.GetType.Name & " ." & System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)
            Finally
                GridView.EndUpdate()
            End Try

        End If

    End Sub

    ''' <summary>
    ''' Reacts to change events from other parts of the app. It is ignored after disposal and during
    ''' a grid save, and it is moved to the UI thread with Invoke before touching the grid.
    ''' </summary>
    Private Sub ObjObjectEvents_EvtObjectChanged(objectType As String, action As IObjectEvents.zalbeRexAction, values As Object) Handles objObjectEvents.evtObjectChanged

        If IsDisposed Then Exit Sub

        Try
            If GridUpdateInProgress Then Exit Sub
            If InvokeRequired Then
                Invoke(Sub() ObjObjectEvents_EvtObjectChanged(objectType, action, values))
                Exit Sub
            End If

            Select Case objectType
                Case "ErrorLog"
                    Select Case action
                        Case IObjectEvents.zalbeRexAction.rAdded, IObjectEvents.zalbeRexAction.rUpdated
                            ' While the grid is editable, add and update events do not refresh it.
                            If GridEditable Then Exit Sub
                            CheckForChangesAndRefreshData(values)
                        Case IObjectEvents.zalbeRexAction.rDeleted
                            With gvList
                                Dim rowhandle As Integer = .FocusedRowHandle
                                BaseRowRemoveById(values)
                                ' Keeps the selection in range after removal. For example, if row
                                ' 9 was focused and 8 rows remain, row 7 is selected.
                                If rowhandle > .RowCount - 1 Then rowhandle = .RowCount - 1
                                .SelectRow(rowhandle)
                            End With
                        Case IObjectEvents.zalbeRexAction.rDataLoaded
                            CheckForChangesAndRefreshData()
                    End Select
                Case "AppUser"
                    ' A change to any app user reloads the user combo.
                    AppUserIdControlLoad()
            End Select
        Catch ex As Exception
            mSysArgs.ShowErr(Me, MyBase.GetType.Name & " ." & System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    Private Sub ObjObjectEvents_EvtSendMessage(messageId As Long, message As Object) Handles objObjectEvents.evtSendMessage
        If IsDisposed Then Exit Sub
    End Sub

#End Region

#Region "Custom menu methods"

    ''' <summary>
    ''' Builds the criteria text for printouts from the filter controls' display text, as three
    ''' "name=value;" pairs.
    ''' </summary>
    Private Function GetReportCriteria() As String

        Dim result As String = ""

        result &= "Error Time=" & Trim(rsDtrErrorTime.Text) & ";   "
        result &= "App User=" & Trim(CmbAppUserId.Text) & ";   "
        result &= "Submitted=" & Trim(ChkSubmitted.Text) & ";   "

        Return result
    End Function

    Private Sub ErrorLogListControl_ReactivateDeleted(value As Object) Handles Me.ReactivateDeleted

        Try
            Dim o As ErrorLog = BusinessObject

            If TypeOf value Is IList Then
                For Each id In DirectCast(value, List(Of Object))
                Next
            End If

        Catch ex As Exception
            mSysArgs.ShowErr(Me, MyBase.GetType.Name & " ." & System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)
        End Try

    End Sub

    ''' <summary>
    ''' The deleted-date cutoff and each filter control below trigger a refresh only when
    ''' auto-refresh is on, which LoadListControls turns off during combo reloads.
    ''' </summary>
    Private Sub ErrorLogListControl_DeletedDateChanged(value As Date) Handles Me.DeletedDateChanged
        Try
            If AutoRefreshOnFilterChanged Then RefreshData()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub rsDtrErrorTime_EditValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rsDtrErrorTime.EditValueChanged
        Try
            If AutoRefreshOnFilterChanged Then RefreshData()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub CmbAppUserId_EditValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbAppUserId.EditValueChanged
        Try
            If AutoRefreshOnFilterChanged Then RefreshData()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub ChkSubmitted_EditValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkSubmitted.EditValueChanged
        Try
            If AutoRefreshOnFilterChanged Then RefreshData()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub DeleteSubmittedButton_Click(sender As Object, e As EventArgs) Handles DeleteSubmittedButton.Click
        If MessageBoxShow("Are you sure you want to permanently delete submitted errors?", "Delete Submitted Errors?", MessageBoxButtons.OKCancel, MessageBoxIcon.Question) = DialogResult.OK Then
            Try
                ' Uses a new ErrorLog instance rather than BusinessObject to delete every record
                ' marked as submitted, and reloads the list when this succeeds.
                Dim result As IMethodResult = New ErrorLog(mSysArgs).DeleteRecordsBySubmitted(True, False, True)
                If result.Result = IMethodResult.MethodResultStatus.Success Then
                    MessageBoxShow("Submitted records deleted", "Delete Submitted Errors", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    RefreshData()
                Else
                    mSysArgs.ShowErr(Me, result)
                End If
            Catch ex As Exception
                mSysArgs.ShowErr(Me, ex)
            End Try
        End If
    End Sub

    Private Sub DeleteOlderThanButton_Click(sender As Object, e As EventArgs) Handles DeleteOlderThanButton.Click
        ' The user enters an age in days, defaulting to 60. An empty response does nothing.
        Dim response As String = InputBoxShow("Delete errors older than (days)", "Permanently delete error logs", "60")
        If Not String.IsNullOrEmpty(response) Then
            Try
                If Not IsNumeric(response) Then
                    MessageBoxShow("'" & response & "' is not a valid number", "Delete Error Logs", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Sub
                End If
                ' IsNumeric accepts decimals, which CInt rounds to an even integer, so "2.5"
                ' becomes 2.
                Dim s As Integer = CInt(response)
                Dim errLog As New ErrorLog(mSysArgs)

                Dim filterArgs As New ErrorLog.FilterArguments()
                filterArgs.Clear()
                ' The cutoff counts from midnight today. With 60 days, only errors logged before
                ' midnight 60 days ago are deleted.
                filterArgs.ErrorTime("<") = Today.AddDays(-s)

                Dim result As IMethodResult = errLog.DeleteRecordsByFilterArguments(filterArgs, False, True)
                If result.Result = IMethodResult.MethodResultStatus.Success Then
                    MessageBoxShow("Error Log records deleted", "Delete Error Logs", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    RefreshData()
                Else
                    mSysArgs.ShowErr(Me, result)
                End If
            Catch ex As Exception
                mSysArgs.ShowErr(Me, ex)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Preview mode prints the dedicated error log report over the grid's filtered rows. Otherwise
    ''' the base grid print is used with a title and the criteria built above.
    ''' </summary>
    Public Overrides Sub PrintGrid(ByVal previewFirst As Boolean)
        Dim args As New BeforeGridPrintEventArguments()
        Try

            args.Title = "Error Log List"
            args.SubTitle = ""
            args.Criteria = GetReportCriteria()
            args.UserName = mSysArgs.AppUserName
            args.FooterText = ""
            ' The page turns landscape when the grid has more than four columns, counting hidden
            ' ones.
            args.Landscape = GridView.Columns.Count > 4

            If GridShowPreview Then
                Dim r As New Torvovia.Reporting.ErrorLogReport(mSysArgs, "Error Log List")
                'Set report datasource to filtered data for print and/or export
                r.DataSource = GetFilteredData()
                ' Only a Nothing data source stops the print here; an empty one does not.
                If r.DataSource Is Nothing Then
                    MessageBoxShow("Nothing to print, datasource is empty", "Print Error Log List", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End If
                Dim printTool As New DevExpress.XtraReports.UI.ReportPrintTool(r, False)
                If previewFirst Then
                    printTool.ShowPreviewDialog(LookAndFeel)
                Else
                    printTool.PrintDialog()
                End If
            Else
                BasePrintGrid(previewFirst, args)
            End If

        Catch ex As Exception
            mSysArgs.ShowErr(Me, MyBase.GetType.Name & " ." & System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)
        End Try
    End Sub

#End Region

End Class
