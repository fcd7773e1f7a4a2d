' Shows email backlog records in a grid filtered by status, date emailed, created date and deleted
' date, and lets the user add, edit, delete, reactivate, save and print them. Filter changes call
' RefreshData, which hands off to the base class; the base class raises FetchGridArguments so the
' current filters can be packed into EmailBacklog.FilterArguments before the fetch, and
' AfterRefreshData then hides bookkeeping columns and applies the layout. Grid edits are validated
' row by row and written through the EmailBacklog business object in HandleGridSave, and deletes
' go through DeleteRecordShow; both wrap their change notifications in objObjectEvents cache
' calls. evtObjectChanged keeps the grid in step with changes raised elsewhere. Init or InitCommon
' must run first, because it stores mSysArgs, which the error handlers rely on.
Imports System.Reflection
Imports DevExpress.Utils.Menu
Imports DevExpress.XtraPrinting
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports DevExpress.XtraEditors.DXErrorProvider
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports Torvovia.WinUI.Application
''' <summary>
''' The DataObject of this list control is an EmailBacklog business object, and grid columns are
''' matched to its fields through the DataRowMap entries set in BusinessObject.
''' </summary>
Public Class EmailBacklogListControl
    Inherits BaseListControl

    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent() 'Add any initialization after the InitializeComponent() call.
    End Sub

    ''' <summary>
    ''' Both checks run before any state changes, so InitCommon never runs with a missing SysArgs.
    ''' Nothing throws ArgumentNullException, and a business object without SysArgs throws
    ''' NullReferenceException.
    ''' </summary>
    Public Overloads Sub Init(ByVal businessObject As EmailBacklog)
        If businessObject Is Nothing Then Throw New ArgumentNullException("businessObject")
        If businessObject.SysArgs Is Nothing Then Throw New NullReferenceException("SysArgs property of business object is not set")
        Me.BusinessObject = businessObject
        InitCommon(businessObject.SysArgs)
    End Sub

    ''' <summary>
    ''' An EmailBacklog is created only when none is set yet, so the object passed to Init is kept.
    ''' Permanent deletion is allowed only for users flagged IsTorvoviaUser. Data loads at once only
    ''' when EnableAutoDataLoading is set.
    ''' </summary>
    Protected Overrides Sub InitCommon(ByVal sysArgs As ISystemArguments)
        mSysArgs = sysArgs
        If BusinessObject Is Nothing Then
            BusinessObject = New EmailBacklog(sysArgs)
        End If
        AllowEnforcedDelete = sysArgs.CoreApp.CurrentAppUser.IsTorvoviaUser
        LoadListControls()
        If EnableAutoDataLoading Then
            RefreshData()
        End If
    End Sub

    <System.ComponentModel.Browsable(False)> _
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property EmailBacklogStatus() As Integer
        Get
            ' Zero means "all statuses". FetchGridArguments, InitNewRow and AfterRefreshData all
            ' skip status handling when this is 0.
            Return cmbStatusId.EditValue
        End Get
        Set(ByVal itemId As Integer)
            cmbStatusId.EditValue = itemId
        End Set
    End Property

    Private Sub StatusIdControlLoad()
        ' Fills the combo from the EmailBacklog.Status enum plus an "all" entry, then selects 0 so
        ' the list starts with no status filter.
        Util.PopulateComboFromEnum(cmbStatusId, GetType(EmailBacklog.Status), Constants.addItemIndex.AddAll)
        EmailBacklogStatus = 0
    End Sub

    <System.ComponentModel.Browsable(False)> _
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property BusinessObject() As EmailBacklog
        Get
            ' Returns Nothing when DataObject holds something other than an EmailBacklog.
            Return TryCast(DataObject, EmailBacklog)
        End Get
        Set(ByVal value As EmailBacklog)
            DataObject = value
            If value IsNot Nothing Then
                With value
                    ' The map is reset before adding, so assigning the property again does not
                    ' stack duplicate entries. The captions "ID" and "Concur Time Stamp" are the
                    ' column names that validation and HandleGridSave look up.
                    .DataRowMapReset()
                    .DataRowMapAdd("EmailBacklogId", "ID")
                    .DataRowMapAdd("ConcurTimeStamp", "Concur Time Stamp")
                End With
            End If
        End Set
    End Property

    <System.ComponentModel.Browsable(False)> _
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property FromDateEmailed() As DateTime
        Get
            ' A FromValue equal to Constants.EmptyDateValue means the range is unused;
            ' FetchGridArguments checks only the From side of each range.
            Return rsDtrDateEmailed.FromValue
        End Get
        Set(ByVal value As DateTime)
            rsDtrDateEmailed.FromValue = value
        End Set
    End Property

    <System.ComponentModel.Browsable(False)> _
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property ToDateEmailed() As DateTime
        Get
            Return rsDtrDateEmailed.ToValue
        End Get
        Set(ByVal value As DateTime)
            rsDtrDateEmailed.ToValue = value
        End Set
    End Property

    <System.ComponentModel.Browsable(False)> _
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property FromCreatedDateTime() As DateTime
        Get
            Return rsDtrCreatedDateTime.FromValue
        End Get
        Set(ByVal value As DateTime)
            rsDtrCreatedDateTime.FromValue = value
        End Set
    End Property

    <System.ComponentModel.Browsable(False)> _
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property ToCreatedDateTime() As DateTime
        Get
            Return rsDtrCreatedDateTime.ToValue
        End Get
        Set(ByVal value As DateTime)
            rsDtrCreatedDateTime.ToValue = value
        End Set
    End Property

    Public Sub LoadListControls()
        ' Auto-refresh is switched off while the combo is filled and reset, so its
        ' EditValueChanged handler does not fetch data for each change. The caller's setting is
        ' restored afterwards.
        Dim blnAutoRefreshActual As Boolean = AutoRefreshOnFilterChanged
        AutoRefreshOnFilterChanged = False
        StatusIdControlLoad()
        EmailBacklogStatus = 0
        AutoRefreshOnFilterChanged = blnAutoRefreshActual
    End Sub

    ''' <summary>
    ''' Supplies the filters that the base fetch uses. Example: status 2 selected and both From
    ''' dates empty give only EmailBacklogStatus "=" 2, plus the DeletedDate condition when deleted
    ''' rows are shown.
    ''' </summary>
    Private Sub EmailBacklogListControl_FetchGridArguments(ByVal sender As Object, ByVal gridRefreshArgs As GridRefreshArguments) Handles Me.FetchGridArguments
        Dim args As EmailBacklog.FilterArguments = New EmailBacklog.FilterArguments
        With args
            If Me.FromDateEmailed <> Constants.EmptyDateValue Then
                ' ToDateEmailed is passed as it stands, even if it is the empty date.
                .DateEmailedRangeSet(Me.FromDateEmailed, ToDateEmailed)
            End If
            If EmailBacklogStatus <> 0 Then
                .EmailBacklogStatus("=") = EmailBacklogStatus
            End If
            ' When deleted rows are shown, adds a DeletedDate ">=" condition using the control's
            ' DeletedDate.
            If Not Me.HideDeleted Then
                .DeletedDate(">=") = DeletedDate
            End If
            If Me.FromCreatedDateTime <> Constants.EmptyDateValue Then
                .CreatedDateTimeRangeSet(FromCreatedDateTime, ToCreatedDateTime)
            End If
        End With
        gridRefreshArgs.FilterArgs = args
    End Sub

    ''' <summary>
    ''' Refresh data 
    ''' </summary>
    Public Overrides Sub RefreshData()
        ' Does nothing while HandleGridSave is writing rows, so the grid's table is not refetched
        ' in the middle of a save.
        If GridUpdateInProgress Then Exit Sub
        Try
            If GridView IsNot Nothing Then
                ' Without a saved custom layout, columns are cleared so they are rebuilt from the
                ' fetched data; AfterRefreshData then hides and sizes them again.
                If Not CustomLayoutLoaded Then
                    ' need to use this in case column chooser has been used
                    GridView.Columns.Clear()
                End If
            End If
            ' this will call FetchGridArguments() below to get the current filter options
            ' and then call FetchGridData() in the BaseListControl class
            MyBase.RefreshData()
        Catch ex As Exception
            ' Errors are shown rather than rethrown, so the filter change handlers that call this
            ' are not interrupted.
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Public Function SaveChanges() As Boolean
        ' True when every pending row was saved or there was nothing to save.
        Return HandleGridSave()
    End Function

    ''' <summary>
    ''' Nothing in KeyValues means a new record, opened with Id 0. Otherwise the key is the first
    ''' item of a list or the scalar itself. Both paths pass the current status filter (0 for "all")
    ''' as the default EmailBacklogStatus.
    ''' </summary>
    Public Overrides Sub EditRecordShow(ByVal sender As Object, ByVal e As EditRecordShowArguments)
        Dim ufEdit As EmailBacklogEdit
        Dim lngEmailBacklogId As Integer
        Dim default_Values As List(Of DefaultValue)
        Try
            lngEmailBacklogId = 0
            default_Values = New List(Of DefaultValue)
            default_Values.Add(New DefaultValue("EmailBacklogStatus", EmailBacklogStatus))
            If e.KeyValues Is Nothing Then
                ' CREATE NEW RECORD
                ufEdit = New EmailBacklogEdit(mSysArgs)
                ufEdit.SourceGridView = GridView
                ufEdit.OpenForm(lngEmailBacklogId, default_Values)
                ufEdit.UiHasErrors()
            Else
                If TypeOf e.KeyValues Is IList Then
                    ' With several rows selected, only the first key is opened.
                    lngEmailBacklogId = CType(e.KeyValues, IList)(0)
                Else
                    lngEmailBacklogId = e.KeyValues
                End If
                ' EDIT EXISTING RECORD
                ' has this record already been opened?
                For Each frm As Form In System.Windows.Forms.Application.OpenForms
                    If frm.Name = "EmailBacklogEdit" Then
                        If Not frm.IsDisposed Then
                            ufEdit = CType(frm, EmailBacklogEdit)
                            If CInt(ufEdit.Id) = lngEmailBacklogId Then
                                ' It is already open
                                With ufEdit
                                    .SourceGridView = GridView
                                    If .WindowState = FormWindowState.Minimized Then
                                        .WindowState = FormWindowState.Normal
                                    End If
                                    .Visible = True
                                    .BringToFront()
                                End With
                                Exit Sub
                            End If
                        End If
                    End If
                Next
                ' open a new  instance for selected entity
                ufEdit = New EmailBacklogEdit(mSysArgs)
                ufEdit.SourceGridView = GridView
                ufEdit.OpenForm(lngEmailBacklogId, default_Values)
            End If
        Catch myException As Exception
            mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & MethodBase.GetCurrentMethod().Name, myException)
        End Try
    End Sub

    ''' <summary>
    ''' A list of keys is used as given, and a single key is wrapped in a list. An empty selection
    ''' only warns. The word "PERMANENTLY" appears under the same condition that is passed as the
    ''' last argument of DeleteRecordsByIds, and the prompt defaults to No.
    ''' </summary>
    Public Overrides Sub DeleteRecordShow(ByVal sender As Object, ByVal e As DeleteRecordShowArguments)
        Const E_CAPTION As String = "Delete Email Backlog Record"
        Dim result As IMethodResult
        Dim lstKeys As List(Of Object)
        If TypeOf e.KeyValues Is IList Then
            lstKeys = e.KeyValues
            If lstKeys.Count = 0 Then
                MessageBoxShow("No records have been selected", "Delete Email Backlog record(s)", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
        Else
            lstKeys = New List(Of Object)
            lstKeys.Add(e.KeyValues)
        End If
        Dim sPermanently As String = ""
        If AllowEnforcedDelete AndAlso Not HideDeleted Then
            sPermanently = "Do you want to PERMANENTLY "
        End If
        If MessageBoxShow(sPermanently & "Delete the " & lstKeys.Count.ToString & " selected Email Backlog record(s)?", "Delete Email Backlog Records", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then Exit Sub
        ' Every key whose record exists is checked with DeleteRecordOK before anything is deleted.
        ' OK passes silently. A Warning that carries an ErrorMessage shows it and stops. A Warning
        ' without one asks whether to continue. Any other result stops. Keys whose records do not
        ' exist skip the check but stay in the list passed to DeleteRecordsByIds.
        For Each key In lstKeys
            If BusinessObject.RecordExists(key) Then
                result = BusinessObject.DeleteRecordOK(key)
                Select Case result.Result
                    Case IMethodResult.MethodResultStatus.OK

                    Case (IMethodResult.MethodResultStatus.Warning)
                        If Len(result.ErrorMessage) > 0 Then
                            MessageBoxShow(result.ErrorMessage, E_CAPTION, MessageBoxButtons.OK, MessageBoxIcon.Information)
                            Exit Sub
                        End If
                        If MessageBoxShow("Warning: " & vbCrLf & result.WarningMessage & vbCrLf & "Continue ?", "Remove Email Backlog Record", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                            Exit Sub
                        End If

                    Case Else
                        mSysArgs.ShowErr(Me, result)
                        Exit Sub
                End Select
            End If
        Next
        Try
            ' Notifications are held in the cache until the delete result is known: they are
            ' committed on OK and dropped on failure or exception.
            objObjectEvents.CacheStart()
            result = BusinessObject.DeleteRecordsByIds(lstKeys.ToArray(), False, True, (AllowEnforcedDelete And Not HideDeleted))
            If result.Result = IMethodResult.MethodResultStatus.OK Then
                ' Announces the deleted keys for the EmailBacklog type before the cache is
                ' committed.
                mSysArgs.ObjectEvents.ObjectChanged(BusinessObject.GetType.Name, IObjectEvents.zalbeRexAction.Delete, lstKeys)
                System.Threading.Thread.Sleep(1000)
                objObjectEvents.CacheCommit()
                ' When deleted rows are hidden and the list tracks deleted dates, the DeletedDate
                ' filter moves to the server's current date.
                If UsesDeletedDate And HideDeleted Then
                    Me.DeletedDate = mSysArgs.GetServerDate
                End If
            Else
                objObjectEvents.CacheDrop()
                mSysArgs.ShowErr(Me, result)
                Exit Sub
            End If
        Catch myException As Exception
            objObjectEvents.CacheDrop()
            mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & MethodBase.GetCurrentMethod().Name, myException)
        End Try
    End Sub

    ''' <summary>
    ''' The new row gets the business object's defaults. The parent key column is set to -1 when
    ''' this list has one. The status is copied from the filter when a specific status is chosen;
    ''' for example, filter 3 gives a new row with status 3.
    ''' </summary>
    Private Sub EmailBacklogListControl_InitNewRow(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.InitNewRowEventArgs) Handles Me.InitNewRow
        Try
            Dim View As GridView = sender
            Dim dr As DataRow
            dr = View.GetDataRow(e.RowHandle)
            BusinessObject.InitDataRow(dr)
            If Len(ParentKeyColumnName) > 0 Then
                dr(ParentKeyColumnName) = -1
            End If
            If EmailBacklogStatus <> 0 Then
                dr("EmailBacklogStatus") = EmailBacklogStatus
            End If
        Catch myex As Exception
            mSysArgs.ShowErr(Me, myex)
        End Try
    End Sub


    ''' <summary>
    ''' SkipDbUniquesness is set before ValidateRecord runs. Uniqueness is then tested against the
    ''' grid's own DataTable with FetchListTestUnique, and a duplicate is reported on
    ''' EmailBacklogId.
    ''' </summary>
    Public Overrides Sub OnValidateGridRow(ByVal view As GridView, ByVal row As DataRow, ByVal e As ValidateRowEventArgs)
        Dim result As IMethodResult
        Dim lstResults As List(Of IValidateRecordResult)
        Dim strFieldName As String
        Dim strErrors As String
        Try
            BusinessObject.SkipDbUniquesness = True
            view.ClearColumnErrors()
            row.ClearErrors()
            ' The row must load into the business object first; if it fails, the row is invalid
            ' with that message and field validation is skipped.
            result = BusinessObject.OpenDataRow(row)
            If result.Result <> IMethodResult.MethodResultStatus.OK Then
                e.Valid = False
                e.ErrorText = result.ErrorMessage
                Exit Sub
            End If
            lstResults = BusinessObject.ValidateRecord()
            If Not BusinessObject.FetchListTestUnique(CType(GridDatasource, DataTable), row) Then
                lstResults.Add(New ValidateRecordResult("EmailBacklogId", "Record already exists."))
            End If
            If lstResults.Count > 0 Then
                e.Valid = False
                strErrors = ""
                ' Each error's field name is mapped to a grid column through the DataRowMap. A
                ' visible column gets a warning on its cell. A hidden column (VisibleIndex < 0) or
                ' a missing one adds the message to the text, so no error is dropped. Example: an
                ' error on EmailBacklogId that maps to the hidden ID column goes into ErrorText.
                For Each recordResult As ValidateRecordResult In lstResults
                    strFieldName = BusinessObject.GetDataRowMapFieldName(recordResult.FieldName)
                    If view.Columns(strFieldName) IsNot Nothing Then
                        If view.Columns(strFieldName).VisibleIndex < 0 Then
                            strErrors &= recordResult.ErrorMessage & vbCrLf
                        Else
                            view.SetColumnError(view.Columns(strFieldName), recordResult.ErrorMessage, ErrorType.Warning)
                        End If
                    Else
                        strErrors &= recordResult.ErrorMessage & vbCrLf
                    End If
                Next
                ' ErrorText holds only messages that could not be shown on a cell, so it can be
                ' empty on an invalid row; HandleGridSave shows it only when it is not empty.
                e.ErrorText = strErrors
                row.RowError = strErrors
            Else
                e.ErrorText = ""
                e.Valid = True
            End If
        Catch ex As Exception
            ' Any exception marks the row invalid.
            e.Valid = False
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    ''' <summary>
    ''' GridUpdateInProgress blocks RefreshData and evtObjectChanged during the save and is cleared
    ''' in Finally, including on the early returns. The data source is matched by exact type name,
    ''' DataTable or DataView; anything else reports an error and returns False.
    ''' </summary>
    Public Overrides Function HandleGridSave() As Boolean
        Dim result As IMethodResult
        Dim dt As System.Data.DataTable
        Try
            GridUpdateInProgress = True
            Select Case Me.Grid.DataSource.GetType.Name
                Case "DataTable"
                    dt = Me.Grid.DataSource
                Case "DataView"
                    dt = CType(Me.Grid.DataSource, DataView).Table
                Case Else
                    dt = Nothing
                    mSysArgs.ShowErr(Me, "Grid Datasource is not able to be saved! (non Datatable)")
                    Return False
            End Select
            If dt IsNot Nothing Then
                ' An empty table returns True without touching the event cache.
                If dt.Rows.Count > 0 Then
                    objObjectEvents.CacheStart()
                    For Each dr As DataRow In dt.Rows
                        ' Deleted rows are skipped and unchanged rows match no case. Added and
                        ' Modified rows are each opened, validated and saved in table order. The
                        ' first failure drops the cache and returns False; rows saved before it
                        ' stay accepted and later rows stay pending.
                        Select Case dr.RowState
                            Case Is = DataRowState.Deleted
                                Continue For
                            Case Is = DataRowState.Added, DataRowState.Modified
                                result = BusinessObject.OpenDataRow(dr)
                                If result.Result <> IMethodResult.MethodResultStatus.OK Then
                                    objObjectEvents.CacheDrop()
                                    mSysArgs.ShowErr(Me, result)
                                    Return False
                                End If
                                Dim validateArgs = New ValidateRowEventArgs(0, dr)
                                OnValidateGridRow(Me.gvList, dr, validateArgs)
                                If Not validateArgs.Valid Then
                                    objObjectEvents.CacheDrop()
                                    If Len(validateArgs.ErrorText) > 0 Then
                                        mSysArgs.ShowErr(Me, validateArgs.ErrorText)
                                    End If
                                    Return False
                                End If
                                result = BusinessObject.SaveRecord()
                                Select Case result.Result
                                    Case IMethodResult.MethodResultStatus.OK
                                        ' The saved ID is copied into the first column and the new
                                        ' concurrency stamp into "Concur Time Stamp".
                                        ' AcceptChanges then marks the row Unchanged, so the row
                                        ' keeps its current values and is not saved again.
                                        If Not dr(0).Equals(BusinessObject.ID) Then
                                            dr(0) = BusinessObject.ID
                                        End If
                                        If Not dr("Concur Time Stamp").Equals(BusinessObject.ConcurTimeStamp) Then
                                            dr("Concur Time Stamp") = BusinessObject.ConcurTimeStamp
                                        End If
                                        dr.AcceptChanges()
                                    Case Else
                                        objObjectEvents.CacheDrop()
                                        mSysArgs.ShowErr(Me, result)
                                        Return False
                                End Select
                        End Select
                    Next
                    ' Cached notifications are committed only after every pending row has saved.
                    dt.AcceptChanges()
                    objObjectEvents.CacheObjectTypeCommit()
                End If
            End If
            Return True
        Catch myException As Exception
            objObjectEvents.CacheDrop()
            mSysArgs.ShowErr(Me, myException)
        Finally
            GridUpdateInProgress = False
        End Try
        ' Reached only when an exception was caught.
        Return False
    End Function

    ''' <summary>
    ''' Runs only without a custom layout. It hides the first column, "Status" when a status filter
    ''' is set, "Deleted Date" when deleted rows are hidden, and "Concur Time Stamp". BeginUpdate is
    ''' paired with EndUpdate in Finally, so all changes are applied in one redraw.
    ''' </summary>
    Private Sub EmailBacklogListControl_AfterRefreshData(ByVal sender As Object) Handles Me.AfterRefreshData
        If GridView IsNot Nothing Then
            If Not CustomLayoutLoaded Then
                Try
                    Dim gv As GridView = GridView
                    gv.BeginUpdate()
                    Dim lstColumnsToHide As New List(Of String)
                    If gv.Columns.Count > 0 Then
                        ' always include the first column (ID)
                        lstColumnsToHide.Add(gv.Columns(0).FieldName)
                        If EmailBacklogStatus <> 0 Then lstColumnsToHide.Add("Status")
                        If HideDeleted Then lstColumnsToHide.Add("Deleted Date")
                        lstColumnsToHide.Add("Concur Time Stamp")
                        For Each strColumnFieldName As String In lstColumnsToHide
                            UIHelper.DevExpressGrid.HideGridColumn(Me.GridView, strColumnFieldName)
                        Next
                        ' Only visible columns are set to editable; hidden columns keep their
                        ' editing setting.
                        If GridEditable Then
                            For Each gcEdit As GridColumn In gv.Columns
                                If gcEdit.Visible Then
                                    gcEdit.OptionsColumn.AllowEdit = True
                                End If
                            Next
                        End If
                        ' When this list is a child keyed on one of these fields, both the raw
                        ' field column and its captioned column are hidden.
                        Select Case ParentKeyColumnName
                            Case "DateEmailed"
                                gv.Columns.Item("DateEmailed").Visible = False
                                gv.Columns.Item("Date Emailed").Visible = False
                            Case "EmailBacklogStatus"
                                gv.Columns.Item("EmailBacklogStatus").Visible = False
                                gv.Columns.Item("Status").Visible = False
                            Case "CreatedDateTime"
                                gv.Columns.Item("CreatedDateTime").Visible = False
                                gv.Columns.Item("Created Date Time").Visible = False
                        End Select
                        VisibleColumnIndexesReset()
                        ' If the focused column became hidden, focus moves to the first visible
                        ' column that allows focus.
                        If gv.FocusedColumn IsNot Nothing AndAlso gv.FocusedColumn.VisibleIndex < 0 Then
                            For Each gc As GridColumn In gv.VisibleColumns
                                If gc.OptionsColumn.AllowFocus Then
                                    gv.FocusedColumn = gc
                                    Exit For
                                End If
                            Next
                        End If
                        UIHelper.XtraGridViewSetAllGridColumnAlignsByDataType(GridView)
                        ' Auto width is turned off so BestFitColumns sizes each column to its
                        ' content. The saved layout is loaded last, so it overrides these
                        ' settings.
                        gv.OptionsView.ColumnAutoWidth = False
                        gv.BestFitColumns()
                        LoadGridLayout(mSysArgs)
                    End If
                Catch ex As Exception
                    Me.mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & MethodBase.GetCurrentMethod.Name, ex)
                Finally
                    GridView.EndUpdate()
                End Try
            End If
        End If
    End Sub

#Region "Object Events Handling"
    ''' <summary>
    ''' Ignored while a save is running. Calls from another thread are re-invoked on the UI thread
    ''' through Invoke and then return. Only the "EmailBacklog" type is handled, and Insert and
    ''' Update refresh the grid only when it is not editable.
    ''' </summary>
    Private Sub objObjectEvents_evtObjectChanged(ByVal objectType As String, ByVal action As Interfaces.IObjectEvents.zalbeRexAction, ByVal values As Object) Handles objObjectEvents.evtObjectChanged
        If Not Me.IsDisposed Then
            Try
                If GridUpdateInProgress Then
                    Exit Sub
                End If
                If InvokeRequired Then
                    Invoke(New System.Threading.ThreadStart( _
                    Sub()
                        objObjectEvents_evtObjectChanged(objectType, action, values)
                    End Sub))
                    Exit Sub
                End If
                Select Case objectType
                    Case "EmailBacklog"
                        Select Case action
                            Case IObjectEvents.zalbeRexAction.Insert, IObjectEvents.zalbeRexAction.Update
                                If GridEditable Then Exit Sub
                                CheckForChangesAndRefreshData(values, "")

                            Case IObjectEvents.zalbeRexAction.Delete
                                Dim idx As Integer
                                With gvList
                                    ' The focused handle is clamped after the rows are removed.
                                    ' Example: with focus on row 9 of 10, deleting it leaves 9
                                    ' rows and selects row 8; if no rows remain, the index becomes
                                    ' -1.
                                    idx = .FocusedRowHandle
                                    BaseRowRemoveById(values, "")
                                    If idx > .RowCount - 1 Then
                                        idx = .RowCount - 1
                                    End If
                                    .SelectRow(idx)
                                End With

                            Case IObjectEvents.zalbeRexAction.Selection
                                ' A Selection action refreshes the grid with default arguments.
                                CheckForChangesAndRefreshData()
                        End Select
                End Select
            Catch ex As Exception
                mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & MethodBase.GetCurrentMethod().Name, ex)
            End Try
        End If
    End Sub

    Private Sub objObjectEvents_evtSendMessage(ByVal messageId As Long, ByVal message As Object) Handles objObjectEvents.evtSendMessage
        If Me.IsDisposed Then Exit Sub
    End Sub
#End Region

#Region "Printing/Exporting"

    ''' <summary>
    ''' Each filter is written as "name=value;   ". The status shows the raw EditValue, so "all"
    ''' prints as "Status=0;   ".
    ''' </summary>
    Private Function GetReportCriteria() As String
        Dim strCriteria As String
        strCriteria = ""
        strCriteria &= "Date Emailed=" & Trim(rsDtrDateEmailed.Text) & ";   "
        strCriteria &= "Status=" & Trim(cmbStatusId.EditValue.ToString) & ";   "
        strCriteria &= "Created Date Time=" & Trim(rsDtrCreatedDateTime.Text) & ";   "
        Return strCriteria
    End Function

    Public Overrides Sub PrintGrid(ByVal previewFirst As Boolean)
        Dim argsBeforeGridPrint = New BeforeGridPrintEventArguments
        Try
            argsBeforeGridPrint.Title = "Email Backlog List"
            argsBeforeGridPrint.SubTitle = ""
            argsBeforeGridPrint.Criteria = GetReportCriteria()
            argsBeforeGridPrint.UserName = mSysArgs.AppUserName
            argsBeforeGridPrint.FooterText = ""
            ' Landscape is chosen when there are more than four columns, counting hidden ones,
            ' because it uses Columns and not VisibleColumns; for example, 5 columns give
            ' landscape.
            argsBeforeGridPrint.Landscape = (GridView.Columns.Count > 4)
            Me.BasePrintGrid(previewFirst, argsBeforeGridPrint)
        Catch ex As Exception
            mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & MethodBase.GetCurrentMethod().Name, ex)
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Accepts either a single key or a list, and reactivates each key as an Integer ID.
    ''' </summary>
    Private Sub EmailBacklogListControl_ReactivateDeleted(ByVal value As Object) Handles Me.ReactivateDeleted
        Try
            With BusinessObject
                If TypeOf value Is IList Then
                    For Each key In CType(value, List(Of Object))
                        .ReActivateRecord(CInt(key))
                    Next
                Else
                    .ReActivateRecord(CInt(value))
                End If
            End With
        Catch ex As Exception
            mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & MethodBase.GetCurrentMethod().Name, ex)
        End Try
    End Sub

    ''' <summary>
    ''' This and the three filter handlers below refresh only when AutoRefreshOnFilterChanged is
    ''' set; LoadListControls turns it off while it resets the filters.
    ''' </summary>
    Private Sub EmailBacklogListControl_DeletedDateChanged(ByVal value As Date) Handles Me.DeletedDateChanged
        Try
            If AutoRefreshOnFilterChanged Then
                RefreshData()
            End If
        Catch myException As Exception
            mSysArgs.ShowErr(Me, myException)
        End Try
    End Sub

    Private Sub cmbStatusId_EditValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cmbStatusId.EditValueChanged
        Try
            If AutoRefreshOnFilterChanged Then
                RefreshData()
            End If
        Catch myException As Exception
            mSysArgs.ShowErr(Me, myException)
        End Try
    End Sub

    Private Sub rsDtrCreatedDateTime_EditValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles rsDtrCreatedDateTime.EditValueChanged
        Try
            If AutoRefreshOnFilterChanged Then
                RefreshData()
            End If
        Catch myException As Exception
            mSysArgs.ShowErr(Me, myException)
        End Try
    End Sub

    Private Sub rsDtrDateEmailed_EditValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles rsDtrDateEmailed.EditValueChanged
        Try
            If AutoRefreshOnFilterChanged Then
                RefreshData()
            End If
        Catch myException As Exception
            mSysArgs.ShowErr(Me, myException)
        End Try
    End Sub

End Class
