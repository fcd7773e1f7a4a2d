' Shows app user connection records in an editable grid, filtered by two combo boxes (app user and
' connection action), and handles deleting, saving, validating and printing those rows. Init or
' InitCommon must run first, because they store the system arguments that the lookups, the
' business objects and the error display all use. RefreshData builds filter arguments from the
' combos through FetchGridArguments, then AfterRefreshData sets up the columns. HandleGridSave
' pushes each changed grid row through the AppUserConnection business object, and object-change
' events from other code keep the grid current. The GridUpdateInProgress flag is shared state that
' suspends refreshes and event handling while a save runs.
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid

Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports Torvovia.Reporting

Public Class AppUserConnectionListControl

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' Requires a business object whose SysArgs is set. It is assigned before InitCommon so that
    ''' InitCommon keeps it rather than creating a default AppUserConnection.
    ''' </summary>
    Public Overloads Sub Init(ByVal businessObject As Torvovia.Core.AppUserConnection)

        If businessObject Is Nothing Then
            Throw New ArgumentNullException("businessObject")
        End If

        If businessObject.SysArgs Is Nothing Then
            Throw New NullReferenceException("SysArgs property of business object is not set")
        End If

        Me.BusinessObject = businessObject
        InitCommon(businessObject.SysArgs)

    End Sub

    ''' <summary>
    ''' mSysArgs must be stored first, because LoadListControls and the lazy AppUser and
    ''' AppUserConnectionAction properties all read it. Permanent (enforced) deletes are allowed
    ''' only when the current app user's IsTorvoviaUser flag is set, and data is loaded straight
    ''' away only when EnableAutoDataLoading is on.
    ''' </summary>
    Protected Overrides Sub InitCommon(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments)

        mSysArgs = sysArgs
        objObjectEvents = mSysArgs.ObjectEvents

        If BusinessObject Is Nothing Then BusinessObject = New Torvovia.Core.AppUserConnection(sysArgs)
        AllowEnforcedDelete = sysArgs.CoreApp.CurrentAppUser.IsTorvoviaUser

        LoadListControls()
        If EnableAutoDataLoading Then RefreshData()

    End Sub

    '
    '   Business Object
    '
    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
     Public Property BusinessObject() As Torvovia.Core.AppUserConnection
        Get
            ' Backed by DataObject, so any other object type stored there reads back as Nothing.
            If TypeOf DataObject Is Torvovia.Core.AppUserConnection Then
                Return DirectCast(DataObject, Torvovia.Core.AppUserConnection)
            Else
                Return Nothing
            End If
        End Get
        Set(ByVal value As Torvovia.Core.AppUserConnection)
            DataObject = value
            If Not (value Is Nothing) Then
                With value
                    ' Rebuilds the map from business-object field names to grid column captions.
                    ' OnValidateGridRow uses it through GetDataRowMapFieldName to find the cell
                    ' for each validation error.
                    .DataRowMapReset()
                    .DataRowMapAdd("AppUserConnectionID", "ID")
                    .DataRowMapAdd("ConcurTimeStamp", "Concur Time Stamp")
                End With
            End If
        End Set
    End Property

    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
            Public Property AppUserID() As Integer?
        Get
            ' An empty combo converts to 0, so both empty and 0 read as "no user" (Nothing). For
            ' example, EditValue 7 returns 7, while EditValue 0 returns Nothing.
            If CInt(CmbAppUserID.EditValue) = 0 Then Return Nothing Else Return CInt(CmbAppUserID.EditValue)
        End Get
        Set(ByVal value As Integer?)
            CmbAppUserID.EditValue = value
        End Set
    End Property


    ''' <summary>
    ''' Cached AppUser record that follows the AppUserID combo; it is re-opened only when the
    ''' selected ID changes.
    ''' </summary>
    Private mAppUser As Torvovia.Core.AppUser
    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property AppUser() As Torvovia.Core.AppUser
        Get
            If mAppUser Is Nothing Then
                mAppUser = New Torvovia.Core.AppUser(mSysArgs)
                mAppUser.AddNew()
            End If

            With Me.mAppUser
                ' Re-syncs when the cached record's ID no longer matches the selection, with a
                ' missing selection counted as 0. A selection of 0 gives a blank new record; any
                ' other value opens that record.
                If (.ID Is Nothing AndAlso AppUserID IsNot Nothing) OrElse Not CInt(.ID) = If(AppUserID, 0) Then
                    If If(AppUserID, 0) = 0 Then
                        .AddNew()
                    Else
                        Dim m As IMethodResult = .OpenRecord(AppUserID)
                        If m.Result <> IMethodResult.MethodResultStatus.Success Then
                            ' The cache is cleared before throwing, so the next read starts again
                            ' from a fresh record instead of returning a half-opened one.
                            mAppUser = Nothing
                            Throw New ApplicationException("Unable to open AppUser record. " + m.ErrorMessage)
                        End If
                    End If
                End If
            End With

            Return mAppUser
        End Get
    End Property

    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
            Public Property AppUserConnectionActionID() As Integer
        Get
            ' Unlike AppUserID this is a plain Integer, so an empty combo simply reads as 0.
            Return CInt(CmbAppUserConnectionActionID.EditValue)
        End Get
        Set(ByVal value As Integer)
            CmbAppUserConnectionActionID.EditValue = value
        End Set
    End Property

    ''' <summary>
    ''' Lazily created record that follows the action combo. It uses the same re-sync and
    ''' clear-on-failure rules as AppUser.
    ''' </summary>
    Private mAppUserConnectionAction As Torvovia.Core.AppUserConnectionAction
    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property AppUserConnectionAction() As Torvovia.Core.AppUserConnectionAction
        Get
            If mAppUserConnectionAction Is Nothing Then
                mAppUserConnectionAction = New Torvovia.Core.AppUserConnectionAction(mSysArgs)
                mAppUserConnectionAction.AddNew()
            End If

            With Me.mAppUserConnectionAction
                If Not CInt(.ID) = AppUserConnectionActionID Then
                    If AppUserConnectionActionID = 0 Then
                        .AddNew()
                    Else
                        Dim m As IMethodResult = .OpenRecord(AppUserConnectionActionID)
                        If m.Result <> IMethodResult.MethodResultStatus.Success Then
                            mAppUserConnectionAction = Nothing
                            Throw New ApplicationException("Unable to open AppUserConnectionAction record. " + m.ErrorMessage)
                        End If
                    End If
                End If
            End With

            Return mAppUserConnectionAction
        End Get
    End Property


    '
    '   Grid Controls
    '
    Private Sub AppUserConnectionListControl_FetchGridArguments(ByVal sender As Object, ByVal gridRefreshArgs As GridRefreshArguments) Handles Me.FetchGridArguments
        ' Adds an "=" condition only for a filter that is set and non-zero. With both combos at 0
        ' no condition is added, so every connection row is fetched.
        Dim filterArgs As Torvovia.Core.AppUserConnection.FilterArguments
        filterArgs = New Torvovia.Core.AppUserConnection.FilterArguments
        With filterArgs
            If AppUserID IsNot Nothing AndAlso AppUserID.Value <> 0 Then
                .AppUserID("=") = AppUserID.Value
            End If

            If AppUserConnectionActionID <> 0 Then
                .AppUserConnectionActionID("=") = AppUserConnectionActionID
            End If


        End With
        gridRefreshArgs.FilterArgs = filterArgs
    End Sub

    Public Overrides Sub RefreshData()
        ' Skipped while HandleGridSave runs, so rows being written back are not reloaded under it.
        If GridUpdateInProgress Then Exit Sub
        Try
            ' Without a saved custom layout the columns are cleared, so the base refresh
            ' regenerates them from the new data and AfterRefreshData can set them up again.
            If Not (GridView Is Nothing) AndAlso Not CustomLayoutLoaded Then GridView.Columns.Clear()
            MyBase.RefreshData()
            GridView.Columns("Created Date Time").Visible = False
        Catch ex As Exception
            ' Errors are shown to the user rather than raised to the caller.
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Public Function SaveChanges() As Boolean
        ' Public entry point to save the grid; returns False if any row failed to open, validate
        ' or save.
        Return HandleGridSave()
    End Function

    Public Overrides Sub DeleteRecordShow(sender As Object, e As Torvovia.WinUI.DeleteRecordShowArguments)
        Const strMessageTitle As String = "Delete App User Connection Record"
        Dim m As IMethodResult
        Dim arrKeyValues As List(Of Object)

        ' KeyValues is either a list of selected keys or a single key; a single key is wrapped in
        ' a one-item list so the rest of the method handles one shape.
        If TypeOf e.KeyValues Is System.Collections.IList Then
            arrKeyValues = DirectCast(e.KeyValues, List(Of Object))
            If arrKeyValues.Count = 0 Then
                MessageBoxShow("No records have been selected", "Delete App User Connection record(s)", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub                   ' No selected App User Connection
            End If
        Else
            arrKeyValues = New List(Of Object)
            arrKeyValues.Add(e.KeyValues)
        End If


        Dim strSoft As String = ""
        ' A permanent delete is asked for only when enforced deletes are allowed and deleted rows
        ' are being shown; the same condition is passed to DeleteRecordsByIds below.
        If AllowEnforcedDelete AndAlso Not HideDeleted Then strSoft = "Do you want to PERMANTLY "

        ' Button2 makes "No" the default answer, so pressing Enter does not delete.
        If MessageBoxShow(strSoft & "Delete the " + arrKeyValues.Count.ToString + " selected App User Connection record(s)?", _
                            "Delete App User Connection Records", System.Windows.Forms.MessageBoxButtons.YesNo, _
                            System.Windows.Forms.MessageBoxIcon.Question, System.Windows.Forms.MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then Exit Sub

        '
        'First check if we can delete the App User Connection record the user has selected
        '
        For Each id As Object In arrKeyValues
            ' Every selected key is checked before anything is deleted, so one blocked record
            ' stops the whole batch. Keys that no longer exist are skipped.
            If BusinessObject.RecordExists(id) Then
                m = BusinessObject.DeleteRecordOK(id)

                Select Case m.Result
                    Case IMethodResult.MethodResultStatus.Success
                        ' All Ok (or already been deleted)
                    Case IMethodResult.MethodResultStatus.Warning
                        ' A warning that carries an error message blocks the delete. A warning
                        ' with only a warning message lets the user choose to continue.
                        If Len(m.ErrorMessage) > 0 Then
                            MessageBoxShow(m.ErrorMessage, strMessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
                            Exit Sub ' Cant remove record
                        Else
                            If MessageBoxShow("Warning: " & vbNewLine & m.WarningMessage & vbNewLine & _
                                              "Continue ?", "Remove App User Connection Record", _
                                    MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then Exit Sub
                        End If
                    Case Else ' Is an Error
                        mSysArgs.ShowErr(Me, m)
                        Exit Sub
                End Select
            End If
        Next

        '
        '   Attempt to delete the App User Connection record(s)
        '
        Try
            ' The delete and its change notification run inside an event cache, which is dropped
            ' on any failure and committed only after everything succeeds.
            objObjectEvents.CacheStart()
            m = BusinessObject.DeleteRecordsByIds(arrKeyValues.ToArray, False, True, AllowEnforcedDelete And (Not HideDeleted))
            If m.Result <> IMethodResult.MethodResultStatus.Success Then
                objObjectEvents.CacheDrop()
                mSysArgs.ShowErr(Me, m)
                Exit Sub
            End If

            '
            '   Report App User Connection as having been deleted
            '
            mSysArgs.ObjectEvents.ObjectChanged(BusinessObject.GetType().Name, IObjectEvents.zalbeRexAction.deleted, arrKeyValues)
            ' Waits one second between raising the deleted notification and committing the cache.
            System.Threading.Thread.Sleep(1000)
            objObjectEvents.CacheCommit()
            ' When deleted rows are hidden, the deleted-date filter moves to the server's current
            ' date.
            If Me.UsesDeletedDate And HideDeleted Then Me.DeletedDate = mSysArgs.GetServerDate

        Catch ex As Exception
            objObjectEvents.CacheDrop()
            mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & System.Reflection.MethodBase.GetCurrentMethod().Name, ex)
            Exit Sub
        End Try


    End Sub

    Private Sub AppUserConnectionListControl_InitNewRow(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.InitNewRowEventArgs) Handles Me.InitNewRow
        Try
            Dim row As DataRow

            ' The sender is the grid view that is adding the row, so the row is read from it by
            ' handle.
            With DirectCast(sender, DevExpress.XtraGrid.Views.Base.ColumnView)
                row = .GetDataRow(e.RowHandle)
                BusinessObject.InitDataRow(row)
                ' The parent key column gets -1 as a placeholder. If that column is AppUserID and
                ' a user is selected, the line below overwrites it with the real ID.
                If Len(ParentKeyColumnName) > 0 Then row(ParentKeyColumnName) = -1

                ' AppUserID is nullable, so a Nothing value makes the comparison false and leaves
                ' the column untouched. New rows therefore take the current non-zero filter
                ' values.
                If AppUserID <> 0 Then row("AppUserID") = AppUserID

                If AppUserConnectionActionID <> 0 Then row("AppUserConnectionActionID") = AppUserConnectionActionID


            End With
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the row into the business object, runs its validation, and adds a uniqueness check
    ''' made against the rows already in the grid instead of the database. Errors on visible columns
    ''' are shown on their cells; every other error goes into the row error text.
    ''' </summary>
    Public Overrides Sub OnValidateGridRow(ByVal view As DevExpress.XtraGrid.Views.Grid.GridView, ByVal row As System.Data.DataRow, ByVal e As DevExpress.XtraGrid.Views.Base.ValidateRowEventArgs)
        Dim m As IMethodResult
        Dim invalidfields As List(Of IValidateRecordResult)

        Try
            '
            '   Don't test for uniques here
            '
            BusinessObject.SkipDbUniquesness = True

            '
            '   Clear errors
            '
            view.ClearColumnErrors()
            ' Errors from an earlier check are cleared, so only the current problems are shown.
            row.ClearErrors()

            '
            '   Populate the BusinessObject from the grid row
            '
            m = BusinessObject.OpenDataRow(row)
            If m.Result <> IMethodResult.MethodResultStatus.Success Then
                e.Valid = False
                e.ErrorText = m.ErrorMessage
                Exit Sub
            End If

            '
            '   Validate record
            '
            Dim errorMessage As String
            invalidfields = BusinessObject.ValidateRecord
            ' A duplicate found in the grid's data source is reported against AppUserConnectionID,
            ' which the DataRowMap translates to the "ID" column.
            If Not BusinessObject.FetchListTestUnique(GridDatasource, row) Then
                invalidfields.Add(New ValidateRecordResult("AppUserConnectionID", "Record already exists."))
            End If

            If invalidfields.Count > 0 Then
                e.Valid = False

                ' Set error text against fields and prepare text for all other general
                ' errors (cannot associate an error with a grid cell if column not visible)
                Dim fieldName As String
                errorMessage = ""
                For Each invalid As ValidateRecordResult In invalidfields
                    ' Translates the business field name to the grid column caption set up in the
                    ' BusinessObject setter.
                    fieldName = BusinessObject.GetDataRowMapFieldName(invalid.FieldName)
                    If Not view.Columns(fieldName) Is Nothing Then
                        ' Column is present in grid - is it visible ?
                        If view.Columns(fieldName).VisibleIndex < 0 Then
                            ' Have a grid column but it is not visible - show error in "message area" row error
                            errorMessage = errorMessage & invalid.ErrorMessage & vbCrLf
                        Else
                            ' Column is present and visible - show error as cell error
                            view.SetColumnError(view.Columns(fieldName), invalid.ErrorMessage, DevExpress.XtraEditors.DXErrorProvider.ErrorType.Critical)
                        End If

                    Else
                        ' No grid column present
                        errorMessage = errorMessage & invalid.ErrorMessage & vbCrLf
                    End If
                Next invalid

                ' Save error text for display in in row error area
                e.ErrorText = errorMessage
                ' The same text goes on the DataRow, so it stays with the row after the validate
                ' event ends.
                row.RowError = errorMessage
            Else
                e.ErrorText = ""
                e.Valid = True
            End If

        Catch ex As Exception
            ' A thrown exception always marks the row invalid, so a failed check never lets the
            ' row through.
            e.Valid = False
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Saves every added or modified row in the grid's table through the business object, in table
    ''' order. The first failure drops the event cache, shows the error and returns False, but rows
    ''' saved earlier in the loop stay saved and accepted. Deleted rows have no case here and are
    ''' not processed.
    ''' </summary>
    Public Overrides Function HandleGridSave() As Boolean
        Dim m As IMethodResult
        Dim dt As System.Data.DataTable = Nothing
        Try
            ' Blocks RefreshData and the object-change handler until the Finally below resets the
            ' flag.
            GridUpdateInProgress = True
            '
            '   NB: Unlike other Xtra Grid editors this datasource is a System.Data.DataTable 
            '   and does not get updated automatically when the user modifies the grid, so must be done by this code
            '
            Select Case Grid.DataSource.GetType().Name
                Case "DataTable"
                    dt = CType(Grid.DataSource, System.Data.DataTable)
                Case "DataView"
                    ' For a DataView the whole underlying table is walked, including rows the view
                    ' filters out.
                    dt = CType(Grid.DataSource, System.Data.DataView).Table
                Case Else
                    mSysArgs.ShowErr(Me, "Grid Datasource is not able to be saved! (non Datatable)")
                    Return False
            End Select

            '
            '   Process each datarow that has changed
            '
            If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then
                ' Only started when there are rows; an empty table returns True without touching
                ' the cache.
                objObjectEvents.CacheStart()

                For Each row As DataRow In dt.Rows
                    Select Case row.RowState
                        Case DataRowState.Added, DataRowState.Modified
                            m = BusinessObject.OpenDataRow(row)
                            If m.Result <> IMethodResult.MethodResultStatus.Success Then
                                objObjectEvents.CacheDrop()
                                mSysArgs.ShowErr(Me, m)
                                Return False
                            End If

                            '
                            '   Validate record
                            '
                            Dim e As New DevExpress.XtraGrid.Views.Base.ValidateRowEventArgs(0, row)
                            OnValidateGridRow(gvList, row, e)
                            If Not e.Valid Then
                                objObjectEvents.CacheDrop()
                                If Len(e.ErrorText) > 0 Then
                                    mSysArgs.ShowErr(Me, e.ErrorText)
                                End If
                                Return False
                            End If

                            '
                            '   Save Data
                            '
                            m = BusinessObject.SaveRecord()
                            Select Case m.Result
                                Case IMethodResult.MethodResultStatus.Success
                                    '   Copy ID and Concur Time Stamp back to datatable
                                    If Not row(0).Equals(BusinessObject.ID) Then _
                                        row(0) = BusinessObject.ID

                                    ' Copies the new concurrency stamp back, so the next save of
                                    ' this row is checked against the value the database now
                                    ' holds.
                                    If Not row("Concur Time Stamp").Equals(BusinessObject.ConcurTimeStamp) Then _
                                        row("Concur Time Stamp") = BusinessObject.ConcurTimeStamp

                                    ' Marks the row unchanged at once, so a later failure in the
                                    ' loop does not save it again on the next attempt.
                                    row.AcceptChanges()

                                Case Else
                                    objObjectEvents.CacheDrop()
                                    mSysArgs.ShowErr(Me, m)
                                    Return False
                            End Select


                    End Select
                Next row
                dt.AcceptChanges()
                ' Commits only the object-type cache started at the top of the save.
                objObjectEvents.CacheObjectTypeCommit()
            End If

            Return True

        Catch ex As Exception
            objObjectEvents.CacheDrop()
            mSysArgs.ShowErr(Me, ex)
        Finally
            GridUpdateInProgress = False
        End Try
        ' Reached only after an exception, because the success path returns inside the Try.
        Return False
    End Function

    '
    '   on object change
    '
    Private Sub objObjectEvents_evtObjectChanged(ByVal ObjectType As String, ByVal Action As IObjectEvents.zalbeRexAction, ByVal Values As Object) Handles objObjectEvents.evtObjectChanged
        Try
            ' Events are ignored after disposal and during this control's own save, which raises
            ' its own notifications.
            If IsDisposed Then Exit Sub
            If GridUpdateInProgress Then Exit Sub

            If InvokeRequired Then
                ' Events can arrive on another thread, so the handler calls itself again on the UI
                ' thread and stops here.
                Invoke(Sub() objObjectEvents_evtObjectChanged(ObjectType, Action, Values))
                Exit Sub
            End If

            Select Case ObjectType
                Case "AppUserConnection"
                    ' Is a change in the App User Connection table
                    Select Case Action
                        Case IObjectEvents.zalbeRexAction.inserted, IObjectEvents.zalbeRexAction.updated
                            ' App User Connection inserted/updated
                            If GridEditable Then Exit Sub
                            ' An editable grid is not refreshed for outside inserts or updates.
                            CheckForChangesAndRefreshData(Values, "")
                        Case IObjectEvents.zalbeRexAction.deleted
                            ' App User Connection has been Deleted
                            Dim vw As GridView = gvList
                            Dim i As Integer = vw.FocusedRowHandle
                            BaseRowRemoveById(Values, "")
                            ' Keeps the selection near where it was after rows are removed. For
                            ' example, if row 5 had focus and only 4 rows remain, row 3 is
                            ' selected.
                            If i > vw.RowCount - 1 Then i = vw.RowCount - 1
                            vw.SelectRow(i)
                        Case IObjectEvents.zalbeRexAction.reactivateDeleted
                            ' App User Connection has been reactivated, or deleted records hidden/shown 
                            CheckForChangesAndRefreshData()
                    End Select
            End Select

        Catch ex As Exception
            mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & System.Reflection.MethodBase.GetCurrentMethod().Name, ex)
        End Try
    End Sub


    Private Sub objObjectEvents_evtSendMessage(ByVal MessageId As Long, ByVal Message As Object) Handles objObjectEvents.evtSendMessage
        If IsDisposed Then Exit Sub

    End Sub

    '
    '   Reporting
    '
    Private Function GetReportCriteria() As String
        Dim Criteria As String

        Criteria = ""
        ' Builds text such as "App User=<shown combo text>;   Action=<shown combo text>;   " for
        ' the printed report header.
        Criteria = Criteria & "App User=" & Trim(CmbAppUserID.Text) & ";   "
        Criteria = Criteria & "Action=" & Trim(CmbAppUserConnectionActionID.Text) & ";   "


        Return Criteria
    End Function

    Public Overrides Sub PrintGrid(ByVal previewFirst As Boolean)
        Dim printArgs As BeforeGridPrintEventArguments = New BeforeGridPrintEventArguments
        Try

            printArgs.Title = "App User Connection List"
            printArgs.SubTitle = ""
            printArgs.Criteria = GetReportCriteria()
            printArgs.UserName = mSysArgs.AppUserName

            printArgs.FooterText = ""
            ' The report prints in landscape when the grid has more than 4 columns, for example 5.
            printArgs.Landscape = GridView.Columns.Count > 4
            BasePrintGrid(previewFirst, printArgs)

        Catch ex As Exception
            mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & System.Reflection.MethodBase.GetCurrentMethod().Name, ex)
        End Try

    End Sub

    Private Sub AppUserConnectionListControl_ReactivateDeleted(ByVal value As Object) Handles Me.ReactivateDeleted
        Try

            Dim appUserConnection As Torvovia.Core.AppUserConnection
            appUserConnection = BusinessObject
            If TypeOf value Is System.Collections.IList Then
                For Each id As Object In CType(value, List(Of Object))

                Next id
            End If

        Catch ex As Exception
            mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & System.Reflection.MethodBase.GetCurrentMethod().Name, ex)
        End Try
    End Sub

    Private Sub AppUserConnectionListControl_DeletedDateChanged(ByVal value As Date) Handles Me.DeletedDateChanged
        Try
            ' A change to the deleted-date filter reloads the grid only when auto refresh is on.
            If AutoRefreshOnFilterChanged Then RefreshData()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub CmbAppUserID_EditValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbAppUserID.EditValueChanged
        Try
            ' The same auto-refresh rule applies to the two combo filters; LoadListControls turns
            ' it off while it fills them.
            If AutoRefreshOnFilterChanged Then RefreshData()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub CmbAppUserConnectionActionID_EditValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbAppUserConnectionActionID.EditValueChanged
        Try
            If AutoRefreshOnFilterChanged Then RefreshData()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub AppUserConnectionListControl_AfterRefreshData(sender As Object) Handles Me.AfterRefreshData
        '
        '   Control the column visibility for the grid for the current data view
        '
        If Not (GridView Is Nothing) AndAlso Not CustomLayoutLoaded Then
            With GridView
                Try
                    ' BeginUpdate pauses redrawing, and the EndUpdate in Finally makes sure the
                    ' view is redrawn even if a column step throws.
                    .BeginUpdate()
                    If .Columns.Count > 0 Then
                        .Columns(0).Visible = False
                        .Columns("AppUserID").Visible = False
                        ' The App User column is shown only when no user filter is set, because
                        ' otherwise every row would show the same user.
                        .Columns("App User").Visible = If(AppUserID Is Nothing, True, AppUserID.Value = 0)
                        .Columns("AppUserConnectionActionID").Visible = False
                        .Columns("Concur Time Stamp").Visible = False
                        ' All visible columns become editable only when the grid is editable;
                        ' otherwise their edit settings are left unchanged.
                        If GridEditable Then
                            ' Every visible column is made editable. To make a column read-only,
                            ' name it in a Case above Case Else.
                            For Each objColumn As DevExpress.XtraGrid.Columns.GridColumn In .Columns
                                If objColumn.Visible Then
                                    With objColumn
                                        Select Case .FieldName ' Will set some columns to be readonly - just name them here
                                            Case Else
                                                .OptionsColumn.AllowEdit = True
                                        End Select

                                    End With
                                End If
                            Next objColumn
                        End If

                        ' When the control is a child list under an app user, both user columns
                        ' are hidden, since the parent already fixes the user.
                        Select Case ParentKeyColumnName
                            Case "AppUserID"
                                .Columns("AppUserID").Visible = False
                                .Columns("App User").Visible = False
                        End Select

                        VisibleColumnIndexesReset()
                        '
                        '   Ensure that any column which has focus remains visible
                        '
                        If Not (.FocusedColumn Is Nothing) AndAlso .FocusedColumn.VisibleIndex < 0 Then
                            For Each objColumn As DevExpress.XtraGrid.Columns.GridColumn In .VisibleColumns
                                If objColumn.OptionsColumn.AllowFocus Then
                                    .FocusedColumn = objColumn
                                    Exit For
                                End If
                            Next objColumn
                        End If


                        ' Shows the short day name, day, short month name and two-digit year, then
                        ' two spaces and the time. HH is the 24-hour clock, so no AM/PM marker is
                        ' needed.
                        .Columns("Created Date Time").DisplayFormat.FormatString = "ddd d MMM yy  HH:mm"
                        .Columns("Last Activity").DisplayFormat.FormatString = "ddd d MMM yy  HH:mm"
                        UIHelper.XtraGridViewSetAllGridColumnAlignsByDataType(GridView)
                        .BestFitColumns()
                        ' The saved grid layout is loaded after the default settings above, so
                        ' what it applies takes effect over them.
                        LoadGridLayout(mSysArgs)

                    End If

                Catch ex As Exception
                    mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & System.Reflection.MethodBase.GetCurrentMethod().Name, ex)

                Finally
                    .EndUpdate()

                End Try


            End With
        End If
    End Sub

    Public Overrides Sub EditRecordShow(sender As Object, e As Torvovia.WinUI.EditRecordShowArguments)
    End Sub

    '   
    '   Lookups
    '
    Public Sub LoadListControls()
        With Me
            ' Auto refresh is switched off while the combos are filled and reset, so those changes
            ' do not trigger several reloads. The caller's setting is put back afterwards.
            Dim at As Boolean = AutoRefreshOnFilterChanged
            Me.AutoRefreshOnFilterChanged = False

            ' Each combo includes an "all" entry, and its value is set to 0, which
            ' FetchGridArguments treats as no filter.
            ControlLoadsModule.CmbAppUserIdLoad(mSysArgs, .CmbAppUserID, Torvovia.Interfaces.Constants.addItemIndex.addAll, .DeletedDate) : .AppUserID = 0
            ControlLoadsModule.CmbAppUserConnectionActionIdLoad(mSysArgs, .CmbAppUserConnectionActionID, Torvovia.Interfaces.Constants.addItemIndex.addAll) : .AppUserConnectionActionID = 0

            Me.AutoRefreshOnFilterChanged = at
        End With

    End Sub


End Class
