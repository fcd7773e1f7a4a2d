' A WinForms list control that shows AppUserRegistry records in a DevExpress grid, filtered by an
' optional app user chosen in a combo, and lets the user edit, delete, save in place and print
' them. Init or InitCommon must run first: it stores the system arguments, hooks the shared
' object-event source, fills the combo and may load the grid. The grid is loaded through
' FetchGridArguments, which turns the combo value into a filter, and AfterRefreshData then hides
' and sizes columns. Saves and deletes go through the AppUserRegistry business object inside an
' object-event cache. Change events from elsewhere reload or trim the grid, and
' GridUpdateInProgress keeps the control from reacting to its own saves.
#Region " Imports "

Imports System.Data
Imports System.Data.SqlClient
Imports DevExpress.XtraEditors.Controls

Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports System.ComponentModel

Imports Torvovia.WinUI.BaseListControl
Imports System.Collections
Imports DevExpress.XtraEditors.Repository

Imports System.Linq
Imports DevExpress.XtraTreeList.Nodes
Imports DevExpress.XtraTreeList


Imports Torvovia.Core

Imports Torvovia.Interfaces
Imports Torvovia.Interfaces.IApplication
Imports Torvovia.Interfaces.IApplication.ObjectTypeChangedEventHandler
Imports Torvovia.Interfaces.Constants
Imports Torvovia.Interfaces.IMethodResult.MethodResultStatus
Imports System.Reflection

#End Region ' Imports

''' <summary>
''' Summary description for AppUserRegistryListControl.
''' </summary>
Partial Public Class AppUserRegistryListControl
    Inherits Torvovia.WinUI.BaseListControl


    ''' <summary>
    ''' Builds the designer controls only; no data is loaded until Init or InitCommon supplies the
    ''' system arguments.
    ''' </summary>
    Public Sub New()

        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    '******************** Properties *********************

#Region " BusinessObject "

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Provide Stongly typed BusinessObject
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    '''
    Public Overloads Sub Init(ByVal businessObject As AppUserRegistry)
        ' Both checks run before any state is touched, so a failed Init leaves the control
        ' unchanged; the business object is set before InitCommon so that InitCommon keeps it
        ' rather than creating a new one.
        If businessObject Is Nothing Then Throw New ArgumentNullException("businessObject")
        If businessObject.SysArgs Is Nothing Then Throw New NullReferenceException _
            ("SysArgs property of business object is not set")

        Me.BusinessObject = businessObject
        InitCommon(businessObject.SysArgs)
    End Sub

    Protected Overrides Sub InitCommon(ByVal sysArgs As ISystemArguments)
        ' The order matters: mSysArgs must be set before the combo load and refresh below use it.
        MyBase.mSysArgs = sysArgs
        ' Assigning the event source attaches the Handles methods in the IObjectEvents region, so
        ' change notifications start arriving from this point.
        objObjectEvents = mSysArgs.ObjectEvents

        ' Reached with no business object when InitCommon is called without Init; a fresh
        ' AppUserRegistry is created from the same system arguments.
        If Me.BusinessObject Is Nothing Then _
            Me.BusinessObject = New AppUserRegistry(sysArgs)

        ' Only users whose account is flagged as a Torvovia user may hard-delete; DeleteRecordShow
        ' reads this flag.
        AllowEnforcedDelete = sysArgs.CoreApp.CurrentAppUser.IsTorvoviaUser

        ' The combo is filled before the optional refresh, so the first grid load already sees
        ' AppUserId as 0, meaning no user filter.
        LoadListControls()

        If EnableAutoDataLoading Then Me.RefreshData()
    End Sub

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' Stongly typed BusinessObject
    ''' </summary>
    ''' -----------------------------------------------------------------------------
    '''
    <Browsable(False), _
        DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Shadows Property BusinessObject() As AppUserRegistry
        Get
            ' The value is kept in the base DataObject; any other type stored there makes this
            ' getter return Nothing instead of throwing.
            If TypeOf (DataObject) Is AppUserRegistry Then
                Return DirectCast(DataObject, AppUserRegistry)
            End If

            Return Nothing
        End Get

        Set(ByVal value As AppUserRegistry)
            ' Each assignment rebuilds the field-to-column map from scratch, so mappings from a
            ' previous business object never carry over.
            DataObject = value

            If Not value Is Nothing Then
                With value
                    .DataRowMapReset()
                    ' The map ties database field names to grid column captions; OnValidateGridRow
                    ' uses it to place errors, e.g. an error on AppUserRegistryId lands on the ID
                    ' column.
                    .DataRowMapAdd("AppUserRegistryId", "ID")
                    .DataRowMapAdd("ConcurTimeStamp", "Concur Time Stamp")
                End With
            End If
        End Set
    End Property

#End Region ' BusinessObject

#Region " AppUser "

    ''' <summary>
    ''' Reads and writes the combo directly; an empty combo converts to 0, and in this class
    ''' comparing with Nothing is the same as comparing with 0, meaning no filter.
    ''' </summary>
    <Browsable(False), _
        DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Property AppUserId() As Integer
        Get
            ' EditValue is converted implicitly to Integer on return.
            Return CmbAppUserId.EditValue
        End Get

        Set(ByVal Value As Integer)
            CmbAppUserId.EditValue = Value
        End Set
    End Property


    ''' <summary>
    ''' Cached record for the selected user, created on first use and re-synced with AppUserId on
    ''' every read.
    ''' </summary>
    Dim mAppUser As AppUser
    Public ReadOnly Property AppUser() As AppUser
        Get
            ' The first read creates the record and starts it as a new blank entry, so the ID
            ' comparison below has a value to test.
            If mAppUser Is Nothing Then
                mAppUser = New AppUser(mSysArgs)
                mAppUser.AddNew()
            End If

            With mAppUser
                ' Only reloads when the combo has moved to another user; e.g. cached ID 7 and
                ' AppUserId 7 returns the cached record with no database call.
                If CInt(.ID) <> AppUserId Then
                    ' A combo cleared to 0 yields a new blank record rather than an attempt to
                    ' open ID 0.
                    If AppUserId = 0 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(AppUserId)

                        If result.Result <> IMethodResult.MethodResultStatus.OK Then

                            ' The cache is cleared so the next read retries; the With block still
                            ' refers to the old instance, so ClassNameAsWords below remains valid.
                            mAppUser = Nothing
                            Throw New ApplicationException("Unable to open " _
                                                           & .ClassNameAsWords _
                                                           & " record. " _
                                                           & result.ErrorMessage)
                        End If
                    End If
                End If
            End With

            Return mAppUser
        End Get
    End Property

#End Region ' AppUser

    '******************** Methods *********************

#Region " ListControls - Load "

    Private Sub AppUserIdControlLoad()
        ' Fills the user combo with no extra blank or all item, passing DeletedDate along with the
        ' list request.
        Call ControlLoadsModule.CmbAppUserIdLoad(mSysArgs, Me.CmbAppUserId, addItemIndex.NoAddition, DeletedDate)
    End Sub

    Public Sub LoadListControls()

        ' Auto-refresh is switched off so that loading the combo and clearing its value do not
        ' each trigger RefreshData through EditValueChanged; the caller's setting is restored
        ' afterwards.
        Dim flag As Boolean = AutoRefreshOnFilterChanged
        AutoRefreshOnFilterChanged = False

        AppUserIdControlLoad()

        ' Resets the filter to 0, so a reload always leaves the list unfiltered by user.
        AppUserId = Nothing
        AutoRefreshOnFilterChanged = flag

    End Sub

#End Region ' ListControls - Load

#Region " RefreshData "

    ''' <summary>
    ''' The base class raises this before loading the grid; the filter built here decides which rows
    ''' it fetches.
    ''' </summary>
    Private Sub AppUserRegistryListControl_FetchGridArguments(ByVal sender As Object, _
                                                              ByVal gridRefreshArgs As GridRefreshArguments) _
        Handles Me.FetchGridArguments

        ' With AppUserId 0 the arguments stay empty and all records are fetched; with e.g. 12 only
        ' rows whose AppUserId equals 12.
        Dim filterArgs As New AppUserRegistry.FilterArguments
        With filterArgs
            If AppUserId <> Nothing Then
                .AppUserId("=") = AppUserId
            End If
        End With

        ' gridRefresh arguements will be used by the base class to load the grid
        gridRefreshArgs.FilterArgs = filterArgs

    End Sub

    Public Overrides Sub RefreshData()
        ' A refresh during HandleGridSave would replace the table being saved, so it is skipped.
        If GridUpdateInProgress Then Return
        Try
            If Not GridView Is Nothing Then
                ' Columns are dropped so AfterRefreshData can rebuild them for the new data; a
                ' loaded custom layout keeps its columns.
                If Not CustomLayoutLoaded Then
                    GridView.Columns.Clear()
                End If
            End If

            Call MyBase.RefreshData()
        Catch ex As Exception
            ' Errors are shown to the user and not rethrown, so callers such as filter-change
            ' handlers continue normally.
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Public entry point for saving the grid; returns False if any row fails to open, validate or
    ''' save.
    ''' </summary>
    Public Function SaveChanges() As Boolean
        Return Me.HandleGridSave()
    End Function

#End Region ' RefreshData

#Region " EditRecord "

    ''' <summary>
    ''' Opens the edit form for a new record when no key is given, or brings forward an already open
    ''' form for the same record so one record is never open in two edit windows.
    ''' </summary>
    Public Overrides Sub EditRecordShow(ByVal sender As Object, ByVal e As EditRecordShowArguments)
        Dim appUserRegistryEditControl As AppUserRegistryEdit
        Dim appUserRegistryId As Integer = 0
        Try

            ' The current user filter is passed as the default parent, so a record added from a
            ' filtered list belongs to that user; with no filter the default is 0.
            Dim defaultValues As New List(Of DefaultValue)
            '******************** Default Parent First ********************

            defaultValues.Add(New DefaultValue("AppUserId", AppUserId))

            '******************** Default Parent Above ********************

            If e.KeyValues Is Nothing Then
                ' A new record uses ID 0; UIHasErrors is called straight after opening, on the new
                ' form only.
                appUserRegistryEditControl = New AppUserRegistryEdit(mSysArgs)
                appUserRegistryEditControl.SourceGridView = Me.GridView
                appUserRegistryEditControl.OpenForm(appUserRegistryId, defaultValues)
                appUserRegistryEditControl.UIHasErrors()
            Else
                If TypeOf (e.KeyValues) Is IList Then
                    ' With a multi-selection only the first key is edited; e.g. keys (4, 9) open
                    ' record 4.
                    appUserRegistryId = CType(e.KeyValues, IList)(0)
                Else
                    appUserRegistryId = e.KeyValues
                End If
                'search for existing control
                For Each openForm As Form In System.Windows.Forms.Application.OpenForms()
                    ' Open forms are matched by form name and then by record ID; disposed forms
                    ' are skipped.
                    If openForm.Name = "AppUserRegistryEdit" AndAlso Not openForm.IsDisposed Then
                        appUserRegistryEditControl = CType(openForm, AppUserRegistryEdit)
                        ' A match is reattached to this grid, restored if minimized, shown and
                        ' brought forward, and the method ends without opening another form.
                        If CInt(appUserRegistryEditControl.Id) = appUserRegistryId Then 'found it  

                            With appUserRegistryEditControl
                                .SourceGridView = Me.GridView
                                If .WindowState = FormWindowState.Minimized Then .WindowState = FormWindowState.Normal
                                .Visible = True
                                .BringToFront()
                            End With

                            Exit Sub
                        End If
                    End If
                Next
                ' Arrived here so couldn't find existing edit form
                appUserRegistryEditControl = New AppUserRegistryEdit(mSysArgs)
                ' Reached only when no open form holds this record.
                appUserRegistryEditControl.SourceGridView = Me.GridView
                appUserRegistryEditControl.OpenForm(appUserRegistryId, defaultValues)
            End If
        Catch ex As Exception
            ' Errors name the class and method in the message shown.
            mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)
        End Try
    End Sub

#End Region ' EditRecord

#Region " DeleteRecord "

    ''' <summary>
    ''' Gets confirmation, lets the business object vet each key, then deletes all keys in one call
    ''' inside an object-event cache that is committed only on success.
    ''' </summary>
    Public Overrides Sub DeleteRecordShow(ByVal sender As Object, ByVal e As DeleteRecordShowArguments)
        Dim result As IMethodResult
        Dim deletables As List(Of Object)
        Dim formName As String = "Delete App User Registry Record"

        ' A list of keys may be empty, which is reported and ends the method; a single key is
        ' wrapped into a one-item list so both cases share the rest of the code.
        If TypeOf e.KeyValues Is IList Then
            deletables = e.KeyValues

            If deletables.Count = 0 Then
                MessageBoxShow("No records have been selected", _
                               "Delete App User Registry record(s)", _
                               MessageBoxButtons.OK, _
                               MessageBoxIcon.Warning)
                Exit Sub
            End If
        Else
            deletables = New List(Of Object)
            deletables.Add(e.KeyValues)
        End If

        Dim free As String = ""


        ' The word PERMANENTLY is shown under the same condition, AllowEnforcedDelete and not
        ' HideDeleted, that is passed to DeleteRecordsByIds as the enforced-delete flag below.
        If AllowEnforcedDelete AndAlso Not Me.HideDeleted Then
            free = "Do you want to PERMANENTLY "
        End If

        ' Confirm delete
        If MessageBoxShow(free & "Delete the " & deletables.Count.ToString & " selected App User Registry record(s)?", _
                          "Delete App User Registry Records", _
                          MessageBoxButtons.YesNo, _
                          MessageBoxIcon.Question, _
                          MessageBoxDefaultButton.Button2) = DialogResult.No Then Exit Sub

        Dim dd As Object

        ' Keys that no longer exist are skipped without a message, yet they remain in the list
        ' passed to the bulk delete.
        For Each dd In deletables
            If Me.BusinessObject.RecordExists(dd) Then
                result = Me.BusinessObject.DeleteRecordOK(dd)

                ' OK continues silently. An ExpectedOutcome with an error message blocks the whole
                ' delete, while one with only a warning asks the user to continue. Any other
                ' status shows the error and stops, and nothing is deleted in all three stop
                ' cases.
                Select Case result.Result
                    Case IMethodResult.MethodResultStatus.OK
                        'do nothing 
                    Case IMethodResult.MethodResultStatus.ExpectedOutcome
                        If Len(result.ErrorMessage) > 0 Then
                            MessageBoxShow(result.ErrorMessage, _
                                           formName, _
                                           MessageBoxButtons.OK, _
                                           MessageBoxIcon.Information)
                            Exit Sub
                        Else
                            If MessageBoxShow("Warning: " & vbCrLf _
                                              & result.WarningMessage & vbCrLf _
                                              & "Continue ?", _
                                              "Remove App User Registry Record", _
                                              MessageBoxButtons.YesNo, _
                                              MessageBoxIcon.Question) = DialogResult.No Then
                                Exit Sub
                            End If
                        End If
                    Case Else
                        mSysArgs.ShowErr(Me, result)
                        Exit Sub
                End Select

            End If
        Next

        Try
            ' Object-change events raised from here on are held in the cache; CacheDrop discards
            ' them on failure and CacheCommit releases them once the delete succeeds.
            objObjectEvents.CacheStart()

            ' All keys are deleted in one call; the last argument chooses permanent deletion, e.g.
            ' a Torvovia user with deleted rows shown gets True.
            result = Me.BusinessObject.DeleteRecordsByIds(deletables.ToArray, False, True, AllowEnforcedDelete And Not HideDeleted)
            If result.Result <> IMethodResult.MethodResultStatus.OK Then
                objObjectEvents.CacheDrop()
                mSysArgs.ShowErr(Me, result)
                Exit Sub
            End If

            ' Announces the deletion to listeners; this control's own handler then removes the
            ' rows from its grid.
            mSysArgs.ObjectEvents.ObjectChanged(Me.BusinessObject.GetType.Name, IObjectEvents.zalbeRexAction.Delete, deletables)

            System.Threading.Thread.Sleep(1000)

            ' The cached events are released only after the delete and its announcement have both
            ' succeeded.
            objObjectEvents.CacheCommit()

            ' When deleted rows are hidden, the deleted-date filter moves to the current server
            ' date.
            If Me.UsesDeletedDate And Me.HideDeleted Then Me.DeletedDate = mSysArgs.GetServerDate


        Catch ex As Exception
            ' Any exception after CacheStart drops the cached events, so listeners never see a
            ' partial delete.
            objObjectEvents.CacheDrop()
            mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)
        End Try

    End Sub

#End Region ' DeleteRecord

#Region " GridView "

    ''' <summary>
    ''' Fills defaults for a row added directly in the grid, so a new row already matches the parent
    ''' key and the current user filter.
    ''' </summary>
    Private Sub AppUserRegistryListControl_InitNewRow(ByVal sender As Object, _
                                                      ByVal e As DevExpress.XtraGrid.Views.Grid.InitNewRowEventArgs) _
        Handles Me.InitNewRow
        Dim row As DataRow
        Try
            row = DirectCast(sender, ColumnView).GetDataRow(e.RowHandle)

            ' The business object supplies the default values before the parent and user columns
            ' are set.
            Me.BusinessObject.InitDataRow(row)

            If Len(Me.ParentKeyColumnName) > 0 Then
                ' -1 marks the parent key as not yet assigned.
                row(Me.ParentKeyColumnName) = -1
            End If

            ' With a filter of e.g. 12 the new row gets AppUserId 12; with no filter the column
            ' keeps its default.
            If AppUserId <> Nothing Then
                row("AppUserId") = AppUserId
            End If

        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Used both by the grid and by HandleGridSave, which reads e.Valid and e.ErrorText afterwards.
    ''' </summary>
    Public Overrides Sub OnValidateGridRow(ByVal view As DevExpress.XtraGrid.Views.Grid.GridView, _
                                           ByVal row As DataRow, _
                                           ByVal e As DevExpress.XtraGrid.Views.Base.ValidateRowEventArgs)

        Try
            '***** Get validate errors ******************
            Dim result As IMethodResult
            ' The database uniqueness test is turned off; uniqueness is checked instead against
            ' the rows already in the grid by FetchListTestUnique below.
            Me.BusinessObject.SkipDbUniquesness = True

            ' Clear current errors 
            view.ClearColumnErrors()
            ' Errors from an earlier pass are cleared so only this pass's results remain on the
            ' row and columns.
            row.ClearErrors()

            ' Open record using this row
            result = Me.BusinessObject.OpenDataRow(row)
            If result.Result <> IMethodResult.MethodResultStatus.OK Then
                e.Valid = False
                e.ErrorText = result.ErrorMessage
                Exit Sub
            End If

            Dim results As List(Of Torvovia.Interfaces.IValidateRecordResult) = Me.BusinessObject.ValidateRecord()

            If Not Me.BusinessObject.FetchListTestUnique(GridDatasource, row) Then
                results.Add(New Torvovia.Core.ValidateRecordResult("AppUserRegistryId", "Record already exists."))
            End If

            ' Any result makes the row invalid. Each error goes to its mapped column as a warning
            ' when that column is visible; errors for hidden or unmapped columns are joined, one
            ' per line, into the row error and ErrorText.
            If results.Count > 0 Then
                ' Display each validate error 
                e.Valid = False
                Dim colName As String
                Dim strErr As String = ""
                For Each rslts As ValidateRecordResult In results
                    colName = Me.BusinessObject.GetDataRowMapFieldName(rslts.FieldName)
                    If Not view.Columns(colName) Is Nothing Then
                        If view.Columns(colName).VisibleIndex < 0 Then
                            ' ***** Column is hidden so cant show error *****
                            strErr &= rslts.ErrorMessage & vbCrLf
                        Else
                            view.SetColumnError(view.Columns(colName), _
                                                rslts.ErrorMessage, _
                                                DevExpress.XtraEditors.DXErrorProvider.ErrorType.Warning)
                        End If
                    Else
                        strErr &= rslts.ErrorMessage & vbCrLf
                    End If
                Next
                e.ErrorText = strErr
                row.RowError = strErr
            Else
                e.ErrorText = ""
                e.Valid = True
            End If
        Catch ex As Exception
            ' An exception marks the row invalid, so HandleGridSave does not save it.
            e.Valid = False
            mSysArgs.ShowErr(Me, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Saves each added or modified row through the business object and returns True only if every
    ''' such row succeeded; unchanged rows are passed over.
    ''' </summary>
    Public Overrides Function HandleGridSave() As Boolean
        Dim result As IMethodResult
        Dim table As DataTable = Nothing

        Try
            ' Set for the whole save so RefreshData and the change-event handler do not reload the
            ' grid mid-save; the Finally block clears it on every exit.
            GridUpdateInProgress = True

            ' Only a DataTable, or a DataView over one, can be saved; any other source is reported
            ' and returns False.
            Select Case Me.Grid.DataSource.GetType.Name
                Case "DataTable"
                    table = CType(Grid.DataSource, DataTable)
                Case "DataView"
                    table = CType(Grid.DataSource, DataView).Table
                Case Else
                    mSysArgs.ShowErr(Me, "Grid Datasource is not able to be saved! (non Datatable)")
                    Return False
            End Select

            ' An empty table skips the save and returns True without starting the event cache.
            If Not table Is Nothing AndAlso table.Rows.Count > 0 Then

                objObjectEvents.CacheStart()

                For Each Row As DataRow In table.Rows
                    Select Case Row.RowState
                        Case DataRowState.Added, DataRowState.Modified
                            result = Me.BusinessObject.OpenDataRow(Row)
                            If Not result.Result = IMethodResult.MethodResultStatus.OK Then
                                objObjectEvents.CacheDrop()
                                mSysArgs.ShowErr(Me, result)
                                Return False
                            End If

                            ' Validate this row, return if invalid
                            Dim EventArgs As New DevExpress.XtraGrid.Views.Base.ValidateRowEventArgs(0, Row)
                            ' The same validation the grid uses is run, so a row that bypassed
                            ' grid validation still cannot be saved while invalid.
                            OnValidateGridRow(gvList, Row, EventArgs)
                            If Not EventArgs.Valid Then
                                objObjectEvents.CacheDrop()
                                ' ErrorText holds only errors that could not be placed on a
                                ' visible column; otherwise the user sees the column markers.
                                If Len(EventArgs.ErrorText) > 0 Then mSysArgs.ShowErr(Me, EventArgs.ErrorText)
                                Return False
                            End If

                            result = Me.BusinessObject.SaveRecord
                            Select Case result.Result
                                Case Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK
                                    ' The first column is treated as the key, so a new row's key
                                    ' is filled in with the ID assigned by the save.
                                    If Not Row.Item(0).Equals(Me.BusinessObject.ID) Then
                                        Row.Item(0) = Me.BusinessObject.ID
                                    End If

                                    ' The concurrency stamp is copied back so a later save of the
                                    ' same row matches the stored record.
                                    If Not Row("Concur Time Stamp").Equals(Me.BusinessObject.ConcurTimeStamp) Then
                                        Row("Concur Time Stamp") = Me.BusinessObject.ConcurTimeStamp
                                    End If

                                    ' Each saved row is accepted at once, so if a later row fails,
                                    ' rows already saved no longer count as changed.
                                    Row.AcceptChanges()
                                Case Else
                                    objObjectEvents.CacheDrop()
                                    mSysArgs.ShowErr(Me, result)
                                    Return False
                            End Select
                    End Select
                Next
                table.AcceptChanges()
                ' Events held since CacheStart are released only after every row has been written.
                objObjectEvents.CacheObjectTypeCommit()
            End If

            Return True
        Catch ex As Exception
            objObjectEvents.CacheDrop()
            mSysArgs.ShowErr(Me, ex)
        Finally
            GridUpdateInProgress = False
        End Try

        ' Reached only after an exception, which has already dropped the event cache and been
        ' shown.
        Return False
    End Function

    ''' <summary>
    ''' Runs after each load to set up columns, unless a custom layout is loaded; the grid stays in
    ''' update mode throughout.
    ''' </summary>
    Private Sub AppUserRegistryListControl_AfterRefreshData(ByVal sender As Object) _
        Handles Me.AfterRefreshData

        If GridView Is Nothing OrElse CustomLayoutLoaded Then Exit Sub

        Dim view As GridView = Me.GridView

        Try
            view.BeginUpdate()

            Dim gridColumns As New List(Of String)

            With view
                ' A grid with no columns ends here; the Finally block still calls EndUpdate to
                ' balance BeginUpdate.
                If .Columns.Count = 0 Then Exit Sub

                ' Hidden: the first column, taken as the key, the user ID, the concurrency stamp,
                ' and the user name when a filter is set, since every row then shares the same
                ' user.
                gridColumns.Add(.Columns(0).FieldName)
                gridColumns.Add("AppUserId")
                If AppUserId <> Nothing Then gridColumns.Add("App User")
                gridColumns.Add("Concur Time Stamp")

                For Each columnName As String In gridColumns
                    UIHelper.DevExpressGrid.HideGridColumn(Me.GridView, columnName)
                Next

                ' In an editable grid every column still visible after hiding becomes editable.
                If Me.GridEditable Then
                    For Each viewColumn As GridColumn In .Columns
                        If viewColumn.Visible Then
                            Dim columnName As String = viewColumn.FieldName
                            viewColumn.OptionsColumn.AllowEdit = True
                        End If
                    Next
                End If

                Select Case Me.ParentKeyColumnName
                    ' When this list sits under an app user parent, both the user ID and name are
                    ' hidden as they never vary.
                    Case "AppUserId"
                        .Columns.Item("AppUserId").Visible = False
                        .Columns.Item("App User").Visible = False
                End Select

                Me.VisibleColumnIndexesReset()

                ' If the focused column was just hidden, focus moves to the first visible column
                ' that accepts focus.
                If view.FocusedColumn IsNot Nothing AndAlso view.FocusedColumn.VisibleIndex < 0 Then
                    For Each column As GridColumn In view.VisibleColumns
                        If column.OptionsColumn.AllowFocus Then
                            view.FocusedColumn = column
                            Exit For
                        End If
                    Next
                End If

                UIHelper.XtraGridViewSetAllGridColumnAlignsByDataType(Me.GridView)
                view.OptionsView.ColumnAutoWidth = False
                view.BestFitColumns()
            End With

            ' A saved layout is applied last, so it overrides the defaults set above.
            LoadGridLayout(mSysArgs)

        Catch ex As Exception
            mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)
        Finally
            Me.GridView.EndUpdate()
        End Try
    End Sub

#End Region ' GridView

#Region " IObjectEvents "

    ''' <summary>
    ''' Called by the shared event source, possibly from another thread, for changes made anywhere
    ''' in the application.
    ''' </summary>
    Private Sub objObjectEvents_evtObjectChanged(ByVal ObjectType As String, _
                                                 ByVal Action As Interfaces.IObjectEvents.zalbeRexAction, _
                                                 ByVal Values As Object) _
        Handles objObjectEvents.evtObjectChanged

        If Me.IsDisposed Then Exit Sub
        Try
            ' During HandleGridSave this control's own saves raise these events and are ignored.
            If GridUpdateInProgress Then Exit Sub 'this will be called as objects are saved in list

            ' Is Me.InvokeRequired reqired as can be called by another thread?
            If Me.InvokeRequired Then
                ' Re-runs this handler on the UI thread with the same arguments, and this call
                ' then ends.
                Me.Invoke(Sub() objObjectEvents_evtObjectChanged(ObjectType, Action, Values))
                Exit Sub
            End If

            Select Case ObjectType
                Case "AppUserRegistry"
                    Select Case Action
                        Case IObjectEvents.zalbeRexAction.Insert, IObjectEvents.zalbeRexAction.Update
                            ' An editable grid is left unchanged on inserts and updates; a
                            ' read-only grid checks the changed values and reloads.
                            If Me.GridEditable Then Exit Sub Else Me.CheckForChangesAndRefreshData(Values, "")
                            Exit Sub

                        Case IObjectEvents.zalbeRexAction.Delete
                            With Me.gvList
                                ' Focus stays at the same row position after removal, clamped to
                                ' the last row; e.g. handle 5 with 4 rows left selects row 3.
                                Dim preDeleteIndex As Integer = .FocusedRowHandle

                                Me.BaseRowRemoveById(Values, "")

                                If preDeleteIndex > .RowCount - 1 Then preDeleteIndex = .RowCount - 1
                                .SelectRow(preDeleteIndex)
                            End With

                            Exit Sub
                        Case IObjectEvents.zalbeRexAction.Reset
                            Me.CheckForChangesAndRefreshData()
                            Exit Sub
                        Case Else
                            Exit Sub
                    End Select
                Case "AppUser" 'might have added a branch 
                    ' Reloads the combo so user changes made elsewhere appear in the filter list.
                    Me.AppUserIdControlLoad()

            End Select
        Catch ex As Exception
            mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    Private Sub objObjectEvents_evtSendMessage(ByVal MessageId As Long, ByVal Message As Object) _
    Handles objObjectEvents.evtSendMessage
        If Me.IsDisposed Then Exit Sub

    End Sub

#End Region ' IObjectEvents

#Region " Report "

    ''' <summary>
    ''' Text for the printout's criteria line, built from the combo's displayed text; e.g. "App
    ''' User=Smith;   ".
    ''' </summary>
    Private Function GetReportCriteria() As String
        Dim criteria As String = ""

        criteria &= _
            "App User=" & Trim(Me.CmbAppUserId.Text) & ";   "

        Return criteria
    End Function

    Public Overrides Sub PrintGrid(ByVal previewFirst As Boolean)
        Dim printParameters As New BeforeGridPrintEventArguments

        Try
            With printParameters
                .Title = "App User Registry List"
                .SubTitle = ""
                .Criteria = Me.GetReportCriteria()
                .UserName = mSysArgs.AppUserName
                .FooterText = ""
                ' The count covers all columns, hidden ones included; e.g. 5 columns print in
                ' landscape, 4 in portrait.
                .Landscape = Me.GridView.Columns.Count > 4
            End With

            MyBase.BasePrintGrid(previewFirst, printParameters)
        Catch ex As Exception
            mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)
        End Try
    End Sub

#End Region ' Report

#Region " HideDeleted "

    Private Sub AppUserRegistryListControl_ReactivateDeleted(ByVal value As Object) Handles Me.ReactivateDeleted
        Dim ids As List(Of Object)
        Try

            Dim br As AppUserRegistry = Me.BusinessObject

            If TypeOf (value) Is IList Then
                ids = value
                For Each id As Object In ids
                    ' Expected Outcome
                Next
            Else
                ' Expected Outcome
            End If


        Catch ex As Exception
            mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)
        End Try


    End Sub

    ''' <summary>
    ''' A change of the deleted-date filter reloads the grid only when auto-refresh is on.
    ''' </summary>
    Private Sub AppUserRegistryListControl_DeletedDateChanged(ByVal value As System.DateTime) Handles Me.DeletedDateChanged
        Try
            If AutoRefreshOnFilterChanged Then Me.RefreshData()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

#End Region ' HideDeleted

#Region " RefreshData on Filter Change "

    ''' <summary>
    ''' Picking a user reloads the grid through FetchGridArguments; LoadListControls turns this off
    ''' while it fills the combo.
    ''' </summary>
    Private Sub CmbAppUserId_EditValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles CmbAppUserId.EditValueChanged
        Try
            If AutoRefreshOnFilterChanged Then Me.RefreshData()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

#End Region ' RefreshData on Filter Change

End Class
