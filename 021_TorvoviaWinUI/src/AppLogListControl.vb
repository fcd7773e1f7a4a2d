' Hosts a filterable grid of application log records, filtered by user, on top of a base list
' control. Init or InitCommon must run first: they store the system arguments and event hub,
' attach the AppLog business object, load the user combo, and optionally refresh. Refreshes take
' their filter from the combo, and AfterRefreshData then rebuilds column visibility, sizing and
' the saved layout. Edits go through an edit form or in-grid editing, where OnValidateGridRow
' checks rows and HandleGridSave writes them. Deletes and saves are wrapped in object-event cache
' start, commit or drop calls, and change notifications from other screens update the rows shown.
Option Explicit On
Option Strict On

Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraEditors.DXErrorProvider

Imports Torvovia.Core
Imports Torvovia.Interfaces

<System.ComponentModel.ToolboxItem(False)> _
Public Class AppLogListControl

#Region "Initialise Control with sysargs"
  ''' <summary>
  ''' Public entry point when a caller already holds an AppLog; both null checks run before any
  ''' state is touched, so a failed call leaves the control unchanged.
  ''' </summary>
  Public Overloads Sub Init(businessObject As AppLog)
    If businessObject Is Nothing Then
      Throw New ArgumentNullException("businessObject")
    End If
    If businessObject.SysArgs Is Nothing Then
      Throw New NullReferenceException("SysArgs property of business object is not set")
    End If

    ' Assigning through the property also sets up the column-name map used later by validation.
    Me.BusinessObject = businessObject
    InitCommon(businessObject.SysArgs)
  End Sub
  ''' <summary>
  ''' Only super admins get edit, delete and enforced-delete rights. mSysArgs must be stored before
  ''' LoadListControls, which passes it to the combo loader.
  ''' </summary>
  Protected Overrides Sub InitCommon(sysArgs As Torvovia.Interfaces.ISystemArguments)
    '-----------------------------------------------------------------------------
    ' Initialises control when system arguments are set
    ' - initialises the business object if not already set
    ' - loads the supporting combo box list object
    ' - and refreshes the data if auto data loading is enabled
    '-----------------------------------------------------------------------------
    mSysArgs = sysArgs
    ' Assigning the event source wires the evtObjectChanged and evtSendMessage handlers further
    ' down.
    objObjectEvents = mSysArgs.ObjectEvents
    ' Keeps a business object set through Init and creates one only for callers that supplied just
    ' the system arguments.
    If BusinessObject Is Nothing Then
      BusinessObject = New AppLog(sysArgs)
    End If

    AllowEnforcedDelete = sysArgs.IsSuperAdminUser
    UsesDeletedDate = False
    ShowEditButton = sysArgs.IsSuperAdminUser
    ShowDeleteButton = sysArgs.IsSuperAdminUser

    ' Initialise the grid list
    LoadListControls()

    If EnableAutoDataLoading Then RefreshData()

  End Sub
#End Region

#Region "WinUI Control on Business Object"
  ''' <summary>
  ''' Shares its storage with the base control's DataObject. Reading it returns Nothing when
  ''' DataObject holds any other type.
  ''' </summary>
  <System.ComponentModel.Browsable(False)> _
  <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
  Public Overloads Property BusinessObject() As AppLog
    Get
      ' Note: this code always needs to be identical to that of the BaseListControl.DataObject
      ' So that access to this object at the control level will work
      If TypeOf (DataObject) Is AppLog Then
        Return DirectCast(DataObject, AppLog)
      Else
        Return Nothing
      End If
    End Get
    Set(Value As AppLog)
      Me.DataObject = Value
      If Not (Value Is Nothing) Then
        With Value
          ' The map translates business field names to grid column captions. For example, a
          ' validation failure on "AppLogID" is reported against the "ID" column.
          .DataRowMapReset()
          .DataRowMapAdd("AppLogID", "ID")
          .DataRowMapAdd("ConcurTimeStamp", "Concur Time Stamp")
        End With
      End If
    End Set
  End Property
#End Region

#Region "Other Properties"
#Region "UI Control Translation Properties"
  ''' <summary>
  ''' Mirrors the user combo, where 0 means no user filter. Setting it changes EditValue, which can
  ''' trigger a refresh through CmbAppUserID_EditValueChanged.
  ''' </summary>
  <System.ComponentModel.Browsable(False)> _
  <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
  Public Property AppUserID As Integer
    Get
      Return CInt(CmbAppUserID.EditValue)
    End Get
    Set(Value As Integer)
      CmbAppUserID.EditValue = Value
    End Set
  End Property

#End Region

#Region "Object Properties"
  Private mAppUser As AppUser
  ''' <summary>
  ''' Caches one AppUser and keeps it in step with the combo on each read. For example, if the
  ''' cached ID is 3 and the combo holds 5, record 5 is opened; if the combo holds 0, the object is
  ''' reset with AddNew. When the open fails, the cache is cleared before throwing, so the next read
  ''' starts fresh.
  ''' </summary>
  Public ReadOnly Property AppUser As AppUser
    Get
      Dim methodResult As IMethodResult
      If mAppUser Is Nothing Then
        mAppUser = New AppUser(mSysArgs)
        mAppUser.AddNew()
      End If
      With mAppUser
        If (CInt(.ID) <> AppUserID) Then
          If AppUserID = 0 Then
            .AddNew()
          Else
            methodResult = .OpenRecord(AppUserID)
            If Not methodResult.Result = IMethodResult.MethodResultStatus.OK Then
              mAppUser = Nothing
              Throw New ApplicationException("Unable to open AppUser record. " & methodResult.ErrorMessage)
            End If
          End If
        End If
      End With
      Return mAppUser
    End Get
  End Property
#End Region

#End Region

#Region "LoadListControls()"
  ''' <summary>
  ''' Turns auto-refresh off while the combo is filled and reset to 0, so those edits do not each
  ''' fire RefreshData, and then restores the caller's setting.
  ''' </summary>
  Public Sub LoadListControls()
    Dim previousFilterStatus As Boolean = AutoRefreshOnFilterChanged
    AutoRefreshOnFilterChanged = False
    'Populate all smart combo controls before refreshing grid
    'NOTE: Add commensurate Properties for the resultant combos
    ControlLoadsModule.CmbAppUserIdLoad(mSysArgs, CmbAppUserID, Torvovia.Interfaces.Constants.addItemIndex.AllNonCreator, DeletedDate)
    AppUserID = 0

    AutoRefreshOnFilterChanged = previousFilterStatus
  End Sub
#End Region

#Region "Grid Support Handlers"
#Region "FetchGridArguments - Apply UI Filters to Grid RefreshData request"
  ''' <summary>
  ''' Runs on every grid refresh and turns the combo into query filters. A zero user ID leaves
  ''' FilterArgs.AppUserID unset, so every user's rows are returned.
  ''' </summary>
  Private Sub AppLogListControl_FetchGridArguments(sender As Object, gridRefreshArgs As GridRefreshArguments) Handles Me.FetchGridArguments
    Dim filterArgs As New AppLog.FilterArguments
    With filterArgs
      If AppUserID <> 0 Then .AppUserID = AppUserID
    End With
    gridRefreshArgs.FilterArgs = filterArgs
  End Sub
#End Region
#Region "RefreshData"
  ''' <summary>
  ''' Skipped during a grid save, because HandleGridSave sets GridUpdateInProgress and reloading
  ''' then would disturb the rows it is writing back. Errors are reported rather than raised.
  ''' </summary>
  Public Overrides Sub RefreshData()
    If Not GridUpdateInProgress Then
      Try
        ' Clearing the columns when no custom layout is loaded lets AfterRefreshData rebuild them
        ' from the new data.
        If GridView IsNot Nothing AndAlso Not CustomLayoutLoaded Then
          GridView.Columns.Clear()
        End If
        MyBase.RefreshData()
      Catch ex As Exception
        mSysArgs.ShowErr(Me, ex)
      End Try
    End If
  End Sub
#End Region

#End Region

  ''' <summary>
  ''' Public wrapper so hosts can commit pending in-grid edits, with True meaning all changed rows
  ''' saved.
  ''' </summary>
  Public Function SaveChanges() As Boolean
    Return HandleGridSave()
  End Function

#Region "Edit and Delete Operations"
#Region "EditRecordShow"
  ''' <summary>
  ''' Opens an edit form for a new record when KeyValues is Nothing, and for an existing record
  ''' otherwise. The current user filter is passed as a default in both cases.
  ''' </summary>
  Public Overrides Sub EditRecordShow(ByVal sender As Object, e As EditRecordShowArguments)

    Dim existingForm As Form
    Dim editForm As AppLogEdit
    Dim originalId As Integer
    Try

      Dim defaults As New List(Of DefaultValue)
      defaults.Add(New DefaultValue("AppUserID", AppUserID))
      If e.KeyValues Is Nothing Then
        ' AddNew
        editForm = New AppLogEdit(mSysArgs)
        editForm.SourceGridView = GridView
        ' originalId is still 0 here, which OpenForm receives for a new record.
        editForm.OpenForm(originalId, defaults)
        editForm.UIHasErrors()
      Else
        ' Edit
        If TypeOf e.KeyValues Is IList Then
          ' For multi-selection only the first key is edited.
          originalId = CInt(CType(e.KeyValues, IList)(0))
        Else
          originalId = CInt(e.KeyValues)
        End If
        ' check if this intance is already being edited ...
        For Each existingForm In System.Windows.Forms.Application.OpenForms
          If existingForm.Name = "AppLogEdit" AndAlso Not existingForm.IsDisposed Then
            editForm = CType(existingForm, AppLogEdit)
            If CInt(editForm.Id) = originalId Then
              With editForm
                .SourceGridView = GridView
                If .WindowState = FormWindowState.Minimized Then .WindowState = FormWindowState.Normal
                .Visible = True
                .BringToFront()
              End With
              Exit Sub
            End If
          End If
        Next
        ' Create a instance of the edit form ...
        editForm = New AppLogEdit(mSysArgs)
        editForm.SourceGridView = GridView
        editForm.OpenForm(originalId, defaults)
      End If

    Catch ex As Exception
      'NOTE: can get circular error here if no permission set
      mSysArgs.ShowErr(Me, Me.GetType.Name + " ." + System.Reflection.MethodBase.GetCurrentMethod().Name, ex)
    End Try
  End Sub
#End Region

#Region "DeleteRecordShow"
  ''' <summary>
  ''' First checks each selected ID with DeleteRecordOK, stopping at the first blocking answer, and
  ''' only then deletes them all in one call.
  ''' </summary>
  Public Overrides Sub DeleteRecordShow(sender As Object, ByVal e As DeleteRecordShowArguments)
    Dim methodResult As IMethodResult
    Dim DeleteIdList As List(Of Object)
    Dim errMsg As String

    Dim caption As String = "Delete App Log Record"
    If TypeOf e.KeyValues Is IList Then
      ' A single-key request is wrapped in a one-item list so both paths share the loop below.
      DeleteIdList = DirectCast(e.KeyValues, List(Of Object))
      If DeleteIdList.Count = 0 Then
        MessageBoxShow("No records have been selected", "Delete App Log record(s)", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Exit Sub
      End If
    Else
      DeleteIdList = New List(Of Object)
      DeleteIdList.Add(e.KeyValues)
    End If
    errMsg = ""
    ' The "permanently" wording appears under the same condition that is passed as the last
    ' argument of DeleteRecordsByIds.
    If AllowEnforcedDelete AndAlso Not HideDeleted Then errMsg = "Do you want to PERMANTLY "
    ' Button2 makes "No" the default answer.
    If MessageBoxShow(errMsg & "Delete the " + DeleteIdList.Count.ToString & " selected App Log record(s)?", "Delete App Log Records", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = System.Windows.Forms.DialogResult.No Then Exit Sub

    For Each id In DeleteIdList
      ' IDs that no longer exist are skipped in the pre-check but are still passed to the bulk
      ' delete.
      If BusinessObject.RecordExists(id) Then
        methodResult = BusinessObject.DeleteRecordOK(id)
        Select Case methodResult.Result
          Case IMethodResult.MethodResultStatus.OK
          Case IMethodResult.MethodResultStatus.Question
            ' A Question result carrying an error message blocks the delete outright. One with
            ' only a warning lets the user choose to continue.
            If Len(methodResult.ErrorMessage) > 0 Then
              MessageBoxShow(methodResult.ErrorMessage, caption, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
              Exit Sub
            Else
              If MessageBoxShow("Warning: " & vbNewLine + methodResult.WarningMessage & vbNewLine & "Continue ?", "Remove App Log Record", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                Exit Sub
              End If
            End If
          Case Else
            mSysArgs.ShowErr(Me, methodResult)
            Exit Sub
        End Select
      End If
    Next

    ' perform deletion
    Try

      '--- perform the actual deletion ----------------------------
      objObjectEvents.CacheStart()
      ' Runs inside a cache session: a failure or exception drops the cached events, and success
      ' notifies listeners and then commits.
      methodResult = BusinessObject.DeleteRecordsByIds(DeleteIdList.ToArray(), False, True, AllowEnforcedDelete And Not HideDeleted)
      If methodResult.Result <> IMethodResult.MethodResultStatus.OK Then
        objObjectEvents.CacheDrop()
        mSysArgs.ShowErr(Me, methodResult)
        Exit Sub
      End If

      ' The TotalDelete notification reaches this control's own handler, which removes the rows
      ' from the grid.
      mSysArgs.ObjectEvents.ObjectChanged(BusinessObject.GetType().Name, IObjectEvents.zalbeRexAction.TotalDelete, DeleteIdList)

      Threading.Thread.Sleep(1000)
      objObjectEvents.CacheCommit()

      ' InitCommon sets UsesDeletedDate to False, so this runs only if that setting is changed
      ' later.
      If UsesDeletedDate And HideDeleted Then 'only want to refresh here if actually deleting (not reactivating)
        DeletedDate = mSysArgs.GetServerDate
      End If

    Catch ex As Exception
      objObjectEvents.CacheDrop()
      mSysArgs.ShowErr(Me, Me.GetType.Name + " ." + System.Reflection.MethodBase.GetCurrentMethod().Name, ex)
    End Try
  End Sub
#End Region
#End Region

#Region "Grid Edit Support Handlers"
#Region "InitNewRow - for Grid Editing"
  ''' <summary>
  ''' Seeds a row added in the grid with business defaults. It sets a parent key column to -1 when
  ''' one is named, and fills in the filtered user so the row matches the current filter.
  ''' </summary>
  Private Sub AppLogListControl_InitNewRow(sender As Object, e As InitNewRowEventArgs) Handles Me.InitNewRow
    Try
      Dim row As DataRow = DirectCast(sender, ColumnView).GetDataRow(e.RowHandle)
      BusinessObject.InitDataRow(row)
      If Len(ParentKeyColumnName) > 0 Then row(ParentKeyColumnName) = -1
      If AppUserID <> 0 Then row("AppUserID") = AppUserID
    Catch ex As Exception
      mSysArgs.ShowErr(Me, ex)
    End Try
  End Sub

#End Region

#Region "OnValidateGridRow - Record Level Validation for Grid Editing"
  ''' <summary>
  ''' Loads the row into the business object and collects its field errors plus a uniqueness check
  ''' against the rows already in the grid. Each error is shown on its column when that column is
  ''' visible. Errors for hidden or unmapped columns are joined into the row error text instead.
  ''' </summary>
  Public Overrides Sub OnValidateGridRow(ByVal view As GridView, row As DataRow, ByVal e As ValidateRowEventArgs)
    Try
      BusinessObject.SkipDbUniquesness = True ' disabled AppLog entity level checking as potentially thousands of records (deleted + active) - we only check on sql server
      view.ClearColumnErrors()
      row.ClearErrors()
      Dim methodResult As IMethodResult
      ' A row that cannot be loaded fails at once, and no field checks run.
      methodResult = BusinessObject.OpenDataRow(row)
      If methodResult.Result <> IMethodResult.MethodResultStatus.OK Then
        e.Valid = False
        e.ErrorText = methodResult.ErrorMessage
        Exit Sub
      End If
      Dim arrFieldsNotValidated As List(Of IValidateRecordResult) = BusinessObject.ValidateRecord()
      If Not BusinessObject.FetchListTestUnique(CType(GridDatasource, DataTable), row) Then
        arrFieldsNotValidated.Add(New ValidateRecordResult("AppLogID", "Record already exists."))
      End If

      If arrFieldsNotValidated.Count > 0 Then
        e.Valid = False
        Dim columnName As String
        Dim errMessage = ""
        For Each vrResult As ValidateRecordResult In arrFieldsNotValidated
          columnName = BusinessObject.GetDataRowMapFieldName(vrResult.FieldName)
          If view.Columns(columnName) IsNot Nothing Then
            ' The first column is hidden by AfterRefreshData, so a duplicate error on "AppLogID"
            ' mapped to that column ends up in the row text.
            If view.Columns(columnName).VisibleIndex < 0 Then
              errMessage = errMessage & vrResult.ErrorMessage & vbNewLine
            Else
              view.SetColumnError(view.Columns(columnName), vrResult.ErrorMessage, ErrorType.Warning)
            End If
          Else
            ' can ignore notice ...
            errMessage = errMessage & vrResult.ErrorMessage & vbNewLine
          End If
        Next
        ' The row's error text holds only the messages from hidden or unmapped columns, so it is
        ' empty when every error sits on a visible column.
        e.ErrorText = errMessage
        row.RowError = errMessage
      Else
        e.ErrorText = ""
        e.Valid = True
      End If
    Catch ex As Exception
      e.Valid = False
      mSysArgs.ShowErr(Me, ex)
    End Try
  End Sub
#End Region


#Region "HandleGridSave - Perform Grid Save"
  ''' <summary>
  ''' Saves every added or modified row one by one, each row first opened and validated. The new ID
  ''' and timestamp are written back and the row is accepted. Any failure drops the event cache and
  ''' returns False, but rows accepted before it stay saved.
  ''' </summary>
  Public Overrides Function HandleGridSave() As Boolean

    Dim gridData As DataTable = Nothing
    Dim methodResult As IMethodResult

    Try
      ' Blocks RefreshData and change notifications while rows are written back.
      GridUpdateInProgress = True

      Select Case Grid.DataSource.GetType().Name
        Case "DataTable"
          gridData = DirectCast(Grid.DataSource, DataTable)
        Case "DataView"
          gridData = DirectCast(Grid.DataSource, DataView).Table
        Case Else
          mSysArgs.ShowErr(Me, "Grid Datasource is not able to be saved! (non Datatable)")
          Return False
      End Select
      ' An empty table returns True without starting a cache session.
      If gridData IsNot Nothing AndAlso gridData.Rows.Count > 0 Then
        objObjectEvents.CacheStart()
        For Each row As DataRow In gridData.Rows
          Select Case row.RowState
            ' Unchanged and deleted rows are skipped; deleted rows are not removed here.
            Case DataRowState.Added, DataRowState.Modified
            Case Else
              Continue For
          End Select
          methodResult = BusinessObject.OpenDataRow(row)
          If methodResult.Result <> IMethodResult.MethodResultStatus.OK Then
            objObjectEvents.CacheDrop()
            mSysArgs.ShowErr(Me, methodResult)
            Return False
          End If
          ' A synthetic event argument lets the same validation used for interactive editing run
          ' on each row.
          Dim validateArgs As New DevExpress.XtraGrid.Views.Base.ValidateRowEventArgs(0, row)
          OnValidateGridRow(gvList, row, validateArgs)
          If Not validateArgs.Valid Then
            objObjectEvents.CacheDrop()
            If Len(validateArgs.ErrorText) > 0 Then
              mSysArgs.ShowErr(Me, validateArgs.ErrorText)
            End If
            Return False
          End If
          methodResult = BusinessObject.SaveRecord()
          Select Case methodResult.Result
            Case IMethodResult.MethodResultStatus.OK
              ' Writes the database-assigned ID into the first column and the new concurrency
              ' stamp back into the row. The row is then accepted so a later save does not resend
              ' it.
              If Not row.Item(0).Equals(BusinessObject.ID) Then row.Item(0) = BusinessObject.ID
              If Not row.Item("Concur Time Stamp").Equals(BusinessObject.ConcurTimeStamp) Then row.Item("Concur Time Stamp") = BusinessObject.ConcurTimeStamp
              row.AcceptChanges()
            Case Else
              objObjectEvents.CacheDrop()
              mSysArgs.ShowErr(Me, methodResult)
              Return False
          End Select
        Next
        gridData.AcceptChanges()
        objObjectEvents.CacheObjectTypeCommit()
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
#End Region


#End Region

#Region "AfterRefreshData"
  ''' <summary>
  ''' Applies default column setup only when no custom layout is loaded. It runs inside BeginUpdate,
  ''' with EndUpdate in Finally, so the grid repaints once even on error.
  ''' </summary>
  Private Sub AppLogListControl_AfterRefreshData(sender As Object) Handles Me.AfterRefreshData
    If GridView IsNot Nothing AndAlso Not CustomLayoutLoaded Then
      Try
        With GridView
          .BeginUpdate()
          Dim aryHidingColumns As New List(Of String)

          If .Columns.Count > 0 Then
            aryHidingColumns.Add(.Columns.Item(0).FieldName)
            aryHidingColumns.Add("Concur Time Stamp")
            aryHidingColumns.Add("AppUserID")

            ' With one user selected, every row shows the same user, so that column is hidden.
            If AppUserID <> 0 Then aryHidingColumns.Add("User")

            Me.colCreatedDateTime.DisplayFormat.FormatString = "G" ' just in case default is changed - date + time (trap in SetDefaultDateTimeDisplay handler)

            For Each colName In aryHidingColumns
              UIHelper.DevExpressGrid.HideGridColumn(GridView, colName)
            Next

            ' In editable mode every visible column is made editable.
            If GridEditable Then
              For Each gridCol As GridColumn In .Columns
                If gridCol.Visible Then
                  Dim colName As String = gridCol.FieldName
                  gridCol.OptionsColumn.AllowEdit = True
                End If
                gridCol = Nothing
              Next
            End If

            ' As a child grid keyed by user, the parent already identifies the user, so both user
            ' columns are hidden.
            Select Case ParentKeyColumnName ' name of key column passed from parent (if a child grid)
              Case "AppUserID"
                .Columns.Item("AppUserID").Visible = False
                .Columns.Item("User").Visible = False
            End Select

            ' sometires grid focus can get lost after data refresh - eg: if the previous foccused column was the concur
            ' timestamp column set invisible in the custom layout
            VisibleColumnIndexesReset()
            ' If the focused column became hidden, focus moves to the first visible column that
            ' accepts focus.
            If .FocusedColumn IsNot Nothing Then
              If .FocusedColumn.VisibleIndex < 0 Then
                For Each col As GridColumn In .VisibleColumns
                  If col.OptionsColumn.AllowFocus Then
                    .FocusedColumn = col
                    Exit For
                  End If
                Next
              End If
            End If

            'We are relying on fixing the column widths before loading ...
            UIHelper.XtraGridViewSetAllGridColumnAlignsByDataType(GridView)
            ' Auto width is switched off first so that BestFitColumns can size each column to its
            ' content.
            .OptionsView.ColumnAutoWidth = False
            .BestFitColumns()

            ' ensure that date times are configured to standard settings (user preferences)
            UIHelper.DevExpressGrid.FormatColumnAsDateTime(GridView, "Created Date Time")

            'Try to load any existing saved layout files (passed the grid details to allow reloading of layout files) 
            ' - the LayoutChanged handler will save any user modifications
            LoadGridLayout(mSysArgs)
          End If
        End With
      Catch ex As Exception
        mSysArgs.ShowErr(Me, Me.GetType.Name + " ." + System.Reflection.MethodBase.GetCurrentMethod().Name, ex)
      Finally
        GridView.EndUpdate()
      End Try
    End If
  End Sub
#End Region

#Region "SysArgs Object Event Notification Processing"
  ''' <summary>
  ''' Reacts to change broadcasts for AppLog objects. Broadcasts are ignored once the control is
  ''' disposed and during its own grid save.
  ''' </summary>
  Private Sub objObjectEvents_evtObjectChanged(ByVal ObjectType As String, ByVal Action As IObjectEvents.zalbeRexAction, ByVal Values As Object) Handles objObjectEvents.evtObjectChanged
    Try
      If (Me.IsDisposed) Then Exit Sub
      If (Me.GridUpdateInProgress) Then Exit Sub

      Select Case ObjectType
        Case "AppLog"
          Select Case Action
            Case IObjectEvents.zalbeRexAction.New, IObjectEvents.zalbeRexAction.Save
              ' New and Save broadcasts are ignored while the grid is editable. Otherwise they are
              ' passed on to CheckForChangesAndRefreshData.
              If GridEditable Then Exit Sub
              CheckForChangesAndRefreshData(Values)
            Case IObjectEvents.zalbeRexAction.TotalDelete
              With gvList
                Dim nextRow As Integer = .FocusedRowHandle
                BaseRowRemoveById(Values)
                ' Keeps the selection in range after removal: if row 9 was focused and only 9 rows
                ' remain, row 8 is selected.
                If nextRow > .RowCount - 1 Then nextRow = .RowCount - 1
                .SelectRow(nextRow)
              End With
            ' Visual Basic cases do not fall through, so NoteChange does nothing and only Flagged
            ' triggers the check below.
            Case IObjectEvents.zalbeRexAction.NoteChange
            Case IObjectEvents.zalbeRexAction.Flagged

              CheckForChangesAndRefreshData()
          End Select
      End Select
    Catch ex As Exception
      mSysArgs.ShowErr(Me, Me.GetType.Name + " ." + System.Reflection.MethodBase.GetCurrentMethod().Name, ex)
    End Try
  End Sub

#Region "non-used interface messages"
  Private Sub objObjectEvents_evtSendMessage(ByVal MessageId As Long, ByVal Message As Object) Handles objObjectEvents.evtSendMessage
    ' Not used currently
  End Sub
#End Region

#End Region


#Region "Printing/Export Grid data"
  ''' <summary>
  ''' Produces the print criteria line, for example "User=" plus the combo text.
  ''' </summary>
  Private Function GetReportCriteria() As String
    Dim strCriteria As String = ""
    strCriteria = strCriteria & "User=" & Trim(CmbAppUserID.Text) & ";   "
    Return strCriteria
  End Function

  Public Overrides Sub PrintGrid(ByVal previewFirst As Boolean)
    Dim printArgs As New BeforeGridPrintEventArguments
    Try
      'setup print parameters - override existing print parameters if desired
      With printArgs
        .Title = "App Log List"
        .SubTitle = ""
        .Criteria = GetReportCriteria()
        .UserName = mSysArgs.AppUserName
        .FooterText = ""
        ' Counts every grid column, hidden ones included, so five or more switch the page to
        ' landscape.
        .Landscape = GridView.Columns.Count > 4
      End With

      BasePrintGrid(previewFirst, printArgs)
    Catch ex As Exception
      mSysArgs.ShowErr(Me, Me.GetType.Name + " ." + System.Reflection.MethodBase.GetCurrentMethod().Name, ex)
    End Try
  End Sub
#End Region

#Region "Reactivate Deleted Object and Reset Deleted Date Handlers"
  Private Sub AppLogListControl_ReactivateDeleted(value As Object) Handles Me.ReactivateDeleted
    Dim id As Object
    Try
      With Me.BusinessObject
        If TypeOf value Is IList Then
          For Each id In DirectCast(value, List(Of Object))
          Next
        End If
      End With
    Catch ex As Exception
      mSysArgs.ShowErr(Me, Me.GetType.Name + " ." + System.Reflection.MethodBase.GetCurrentMethod().Name, ex)
    End Try
  End Sub

  ''' <summary>
  ''' Follows the same auto-refresh switch as the user filter, so changes made during
  ''' LoadListControls do not reload the grid.
  ''' </summary>
  Private Sub AppLogListControl_DeletedDateChanged(value As DateTime) Handles Me.DeletedDateChanged
    Try
      If AutoRefreshOnFilterChanged Then RefreshData()
    Catch ex As Exception
      mSysArgs.ShowErr(Me, ex)
    End Try
  End Sub

#End Region

#Region "Control Level Event Handlers and Control Level Initialization"
  ''' <summary>
  ''' Changing the user filter reloads the grid unless auto-refresh is suspended. FetchGridArguments
  ''' then reads the new value.
  ''' </summary>
  Private Sub CmbAppUserID_EditValueChanged(sender As Object, e As EventArgs) Handles CmbAppUserID.EditValueChanged
    Try
      If AutoRefreshOnFilterChanged Then RefreshData()
    Catch ex As Exception
      mSysArgs.ShowErr(Me, ex)
    End Try
  End Sub
#End Region

End Class
