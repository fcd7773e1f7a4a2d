' The control lists schedule-process records in a DevExpress grid, filters them by a subscription
' combo and a deleted date, and lets the user add, edit, delete, reactivate, print and run them.
' Init checks the business object and hands over to InitCommon, which stores the system arguments,
' attaches the object-event source, loads the combo and may fetch data. Refreshes go through the
' base class, which raises FetchGridArguments to collect the filters and AfterRefreshData to hide
' and format columns. Saves, validation and deletes pass each row through the ScheduleProcess
' business object, inside a CacheStart bracket that is committed only on success and dropped
' otherwise. Incoming object-changed events update the grid unless this control is saving at that
' moment.
Imports System.Reflection
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Base
Imports Torvovia.Core

Public Class ScheduleProcessListControl

    Public Overloads Sub Init(ByVal businessObject As ScheduleProcess)

        ' Both checks run before anything is assigned, because InitCommon dereferences SysArgs
        ' straight away and a half-initialised control would be left behind otherwise.
        If businessObject Is Nothing Then
            Throw New ArgumentNullException("businessObject")
        End If

        If businessObject.SysArgs Is Nothing Then
            Throw New NullReferenceException("SysArgs property of business object is not set")
        End If

        ' The property setter also resets the column map, so this assignment must come before
        ' InitCommon; it also makes the fallback creation in InitCommon do nothing.
        Me.BusinessObject = businessObject

        Me.InitCommon(businessObject.SysArgs)

    End Sub

    Protected Overrides Sub InitCommon(ByVal sysArgs As Interfaces.ISystemArguments)

        mSysArgs = sysArgs
        ' objObjectEvents carries Handles clauses below, so assigning it here connects
        ' evtObjectChanged and evtSendMessage to this source.
        objObjectEvents = mSysArgs.ObjectEvents

        ' Creates a ScheduleProcess only when none was set beforehand, so the later BusinessObject
        ' calls in validation, save and delete are not made on Nothing.
        If Me.BusinessObject Is Nothing Then Me.BusinessObject = New ScheduleProcess(sysArgs)

        ' Only users whose IsTorvoviaUser flag is set may delete permanently.
        Me.AllowEnforcedDelete = sysArgs.CoreApp.CurrentAppUser.IsTorvoviaUser

        ' The combo must be loaded and reset to 0 before the first fetch, so FetchGridArguments
        ' sees no subscription filter on the initial load.
        LoadListControls()

        If Me.EnableAutoDataLoading Then Me.RefreshData()

    End Sub

    ''' <summary>
    ''' Raised by RunNow before anything runs; a handler sets the ByRef Cancel to True to stop the
    ''' run, for example when unsaved edits could not be saved.
    ''' </summary>
    Public Event SaveIfDirty(ByRef Cancel As Boolean)
    ''' <summary>
    ''' Raised once for each key whose run returns OK: if three rows are selected and two succeed,
    ''' it fires twice.
    ''' </summary>
    Public Event RunNowCompleted()


    '##########################################################################################
#Region " Geneneral BaseListControl Interface "
    '##########################################################################################


    Public Property MiniVersion As Boolean

    ''' <summary>
    ''' The getter yields Nothing when DataObject holds some other type. The setter maps field
    ''' ScheduleProcessId to grid column "ID" and ConcurTimeStamp to "Concur Time Stamp";
    ''' OnValidateGridRow depends on this map to place errors on columns.
    ''' </summary>
    <ComponentModel.Browsable(False)> _
    <ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Shadows Property BusinessObject() As ScheduleProcess
        Get
            If TypeOf DataObject Is ScheduleProcess Then
                Return CType(DataObject, ScheduleProcess)
            Else
                Return Nothing
            End If
        End Get
        Set(ByVal value As ScheduleProcess)
            Me.DataObject = value
            If value IsNot Nothing Then
                With value
                    .DataRowMapReset()
                    .DataRowMapAdd("ScheduleProcessId", "ID")
                    .DataRowMapAdd("ConcurTimeStamp", "Concur Time Stamp")
                End With

            End If
        End Set
    End Property

#End Region '##########################################################################################

    '##########################################################################################
#Region " Properties "
    '##########################################################################################

    ' Provide standard properties for filters etc.
    <System.ComponentModel.Browsable(False)> _
    <ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property SubscriptionId() As Integer
        Get
            ' The combo's EditValue is converted to Integer; 0 is the value LoadListControls sets
            ' and means that no subscription filter applies.
            Return Me.CmbSubscriptionId.EditValue
        End Get
        Set(ByVal value As Integer)
            Me.CmbSubscriptionId.EditValue = value
        End Set
    End Property

    ''' <summary>
    ''' Cached Subscription record that the Subscription property reloads lazily whenever the combo
    ''' value no longer matches it.
    ''' </summary>
    Private mSubscription As Subscription

    Public ReadOnly Property Subscription() As Subscription
        Get
            ' The first access creates the record and starts it as a new, blank one.
            If mSubscription Is Nothing Then
                mSubscription = New Subscription(Me.mSysArgs)
                mSubscription.AddNew()
            End If

            With mSubscription

                ' The record is reloaded only when its ID differs from the combo: with cached ID 5
                ' and combo 7 it opens record 7, and with combo 0 it becomes a blank new record.
                ' If the open fails, the cache is cleared before the throw so the next access
                ' starts fresh.
                If CInt(.ID) <> Me.SubscriptionId Then
                    If Me.SubscriptionId = 0 Then
                        .AddNew()
                    Else
                        Dim result As Interfaces.IMethodResult = .OpenRecord(Me.SubscriptionId)

                        If result.Result <> Interfaces.IMethodResult.MethodResultStatus.OK Then
                            mSubscription = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If

                End If

            End With

            Return mSubscription


        End Get
    End Property


#End Region '##########################################################################################

    '##########################################################################################
#Region " General Routines "
    '##########################################################################################
    Public Sub LoadListControls()
        ' Auto-refresh is switched off while the combo is filled and reset, so those
        ' EditValueChanged events do not each trigger a refresh; the caller's setting is restored
        ' afterwards.
        Dim cSave As Boolean = Me.AutoRefreshOnFilterChanged
        Me.AutoRefreshOnFilterChanged = False
        ControlLoadsModule.CmbSubscriptionIdLoad(mSysArgs, CmbSubscriptionId, Interfaces.Constants.addItemIndex.AfterEmpty, DeletedDate)
        Me.SubscriptionId = 0
        Me.AutoRefreshOnFilterChanged = cSave
    End Sub

#End Region '##########################################################################################

    '##########################################################################################
#Region "                            Grid Routines                                          "
    '##########################################################################################

    Private Sub ScheduleProcessListControl_FetchGridArguments(sender As Object, gridRefreshArgs As GridRefreshArguments) Handles Me.FetchGridArguments
        ' The base refresh reads these arguments. A SubscriptionId of 0 leaves that filter unset,
        ' so rows for every subscription are fetched, and DeletedDate is passed only when deleted
        ' rows are shown.
        Dim filterArgs As New ScheduleProcess.FilterArguments

        With filterArgs
            If Me.SubscriptionId <> 0 Then .SubscriptionId = Me.SubscriptionId
            If Not Me.HideDeleted Then .DeletedDate = Me.DeletedDate
        End With

        gridRefreshArgs.FilterArgs = filterArgs

    End Sub

    ''' <summary>
    ''' Fetch and display the grid data
    ''' </summary>
    Public Overrides Sub RefreshData()
        ' Skipped while HandleGridSave is running, so a refresh raised during a save does not
        ' reload the grid under the save loop.
        If Me.GridUpdateInProgress Then Exit Sub
        Try

            ' Without a saved custom layout the columns are cleared, so they are rebuilt from the
            ' fetched data and AfterRefreshData applies hiding and formatting to a fresh set.
            If Me.GridView IsNot Nothing AndAlso Not Me.CustomLayoutLoaded Then Me.GridView.Columns.Clear()

            MyBase.RefreshData()

        Catch ex As Exception

            ' Errors are shown to the user and not rethrown, so filter-change handlers calling
            ' this method never see an exception.
            Me.mSysArgs.ShowErr(Me, ex)

        End Try


    End Sub


    ''' <summary>
    ''' Public entry point for callers outside the control; returns False when any row fails to
    ''' open, validate or save.
    ''' </summary>
    Public Function SaveChanges() As Boolean
        Return HandleGridSave()
    End Function


    ''' <summary>
    ''' The keys are first made into a list, then the user confirms, then every record is checked
    ''' for deletability, and only then are all records deleted in one call inside the event cache.
    ''' </summary>
    Public Overrides Sub DeleteRecordShow(sender As Object, e As DeleteRecordShowArguments)
        Dim cDialogTitle As String = "Delete Schedule Process Record"

        Dim ids As List(Of Object)

        ' A multi-row selection arrives as a list, and an empty list stops with a warning; a
        ' single key is wrapped into a one-element list so the rest of the method handles both
        ' cases alike.
        If TypeOf e.KeyValues Is System.Collections.IList Then
            ids = CType(e.KeyValues, List(Of Object))

            If ids.Count = 0 Then
                Me.MessageBoxShowWarn("No records have been selected",
                                         "Delete Schedule Process record(s)")
                Exit Sub
            End If

        Else
            ids = New List(Of Object)
            ids.Add(e.KeyValues)
        End If

        Dim strEnforce = ""
        ' The permanent wording appears only when the user may enforce deletes and deleted rows
        ' are visible, which is the same condition passed as the last argument of
        ' DeleteRecordsByIds. With three ids the prompt reads "Do you want to PERMANENTLY  Delete
        ' the 3 selected Schedule Process record(s)?".
        If Me.AllowEnforcedDelete AndAlso Not Me.HideDeleted Then
            strEnforce = "Do you want to PERMANENTLY "
        End If

        ' Button2 makes No the default answer, so pressing Enter does not delete anything.
        If Me.MessageBoxShow(String.Format("{0} Delete the {1} selected Schedule Process record(s)?",
                                strEnforce, ids.Count.ToString),
                              "Delete Schedule Process Records",
                               MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.No Then Exit Sub

        '--------------------------------------------------
        'Check if all can be deleted (unless already deleted)
        '--------------------------------------------------
        Dim result As Interfaces.IMethodResult

        ' Pre-check pass: ids whose record no longer exists are skipped, and any refusal aborts
        ' the whole delete before a single record is removed.
        For Each keyVal In ids

            If BusinessObject.RecordExists(keyVal) Then

                result = BusinessObject.DeleteRecordOK(keyVal)

                Select Case result.Result
                    Case Interfaces.IMethodResult.MethodResultStatus.OK

                    Case Interfaces.IMethodResult.MethodResultStatus.Warn

                        ' A Warn that carries an error message is treated as a block: it is shown
                        ' and the delete stops. A Warn without one asks the user whether to go on
                        ' despite the WarningMessage.
                        If Len(result.ErrorMessage) > 0 Then
                            Me.MessageBoxShow(result.ErrorMessage, cDialogTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
                            Exit Sub
                        Else

                            If Me.MessageBoxShow(String.Format("Warning: {0}  {1}{2} Continue ?", vbNewLine, result.WarningMessage, vbNewLine), "Remove Schedule Process Record",
                                               MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then Exit Sub
                        End If

                    ' Any other status is shown as an error and ends the method with nothing
                    ' deleted.
                    Case Else
                        Me.MessageBoxShowErr(result)
                        Exit Sub

                End Select

            End If

        Next

        Try

            ' CacheStart pairs with CacheCommit after an OK result, and with CacheDrop after a
            ' failed result or an exception.
            objObjectEvents.CacheStart()

            result = BusinessObject.DeleteRecordsByIds(ids.ToArray, False, True, Me.AllowEnforcedDelete And Not Me.HideDeleted)

            If result.Result = Interfaces.IMethodResult.MethodResultStatus.OK Then
                ' Publishes the type name "ScheduleProcess", the Delete action and the id list;
                ' this control's own evtObjectChanged handler matches on that name and removes the
                ' rows from the grid.
                mSysArgs.ObjectEvents.ObjectChanged(Me.BusinessObject.GetType.Name, Interfaces.IObjectEvents.zalbeRexAction.Delete, ids)
                ' Blocks the UI thread for one second between the notification and the cache
                ' commit.
                System.Threading.Thread.Sleep(1000)
                objObjectEvents.CacheCommit()
                If Me.UsesDeletedDate And Me.HideDeleted Then Me.DeletedDate = mSysArgs.GetServerDate
            Else
                objObjectEvents.CacheDrop()
                mSysArgs.ShowErr(Me, result)
            End If
        Catch ex As Exception

            objObjectEvents.CacheDrop()
            mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & MethodBase.GetCurrentMethod().Name, ex)

        End Try
    End Sub

    ''' <summary>
    ''' New grid rows get the business object's defaults, a -1 parent key when a parent key column
    ''' is set, and the current subscription when one is selected.
    ''' </summary>
    Private Sub ScheduleProcessListControl_InitNewRow(sender As Object, e As DevExpress.XtraGrid.Views.Grid.InitNewRowEventArgs) Handles Me.InitNewRow

        Try
            Dim aRow = DirectCast(sender, DevExpress.XtraGrid.Views.Base.ColumnView).GetDataRow(e.RowHandle)
            BusinessObject.InitDataRow(aRow)

            If Len(ParentKeyColumnName) > 0 Then
                aRow.Item(ParentKeyColumnName) = -1
            End If

            If Me.SubscriptionId <> 0 Then
                aRow("SubscriptionId") = Me.SubscriptionId
            End If
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try

    End Sub


    Protected Overrides Sub AddRecordMenuItem_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs)
        MyBase.AddRecordMenuItem_ItemClick(sender, e)
    End Sub

    ''' <summary>
    ''' Loads the row into the business object, runs record validation plus a duplicate test against
    ''' the grid's table, and then places each error either on its column or in the row text. Both
    ''' the grid and HandleGridSave call this method.
    ''' </summary>
    Public Overrides Sub OnValidateGridRow(ByVal view As DevExpress.XtraGrid.Views.Grid.GridView, ByVal row As DataRow, e As DevExpress.XtraGrid.Views.Base.ValidateRowEventArgs)
        Dim result As Interfaces.IMethodResult

        Try

            ' The flag is set to True and is not reset in this method; the duplicate check below
            ' is made against the grid's own DataTable.
            BusinessObject.SkipDbUniquesness = True

            ' reset any error code for the view
            view.ClearColumnErrors()
            row.ClearErrors()

            ' If the row cannot be loaded, it is marked invalid with that message and no further
            ' checks run.
            result = BusinessObject.OpenDataRow(row)
            If result.Result <> Interfaces.IMethodResult.MethodResultStatus.OK Then
                e.Valid = False
                e.ErrorText = result.ErrorMessage
                Exit Sub
            End If

            Dim validateResults As List(Of Interfaces.IValidateRecordResult) = BusinessObject.ValidateRecord()

            ' A duplicate is reported against ScheduleProcessId, which the row map turns into the
            ' "ID" column.
            If Not BusinessObject.FetchListTestUnique(CType(Me.GridDatasource, DataTable), row) Then validateResults.Add(New ValidateRecordResult("ScheduleProcessId", "Record already exists."))

            If validateResults.Count > 0 Then
                e.Valid = False

                ' Display the error(s) at the proper place
                Dim message As String = ""
                Dim colName As String

                ' Errors whose mapped column exists and is visible get a warning on that column;
                ' errors for hidden or missing columns go into the message. Because
                ' AfterRefreshData hides the first column, "Record already exists." usually ends
                ' up in the row text.
                For Each reason As ValidateRecordResult In validateResults

                    colName = BusinessObject.GetDataRowMapFieldName(reason.FieldName)
                    If view.Columns(colName) IsNot Nothing Then
                        If view.Columns(colName).VisibleIndex < 0 Then
                            message &= reason.ErrorMessage & vbNewLine
                        Else
                            view.SetColumnError(view.Columns(colName), reason.ErrorMessage, DevExpress.XtraEditors.DXErrorProvider.ErrorType.Warning)
                        End If
                    Else
                        message &= reason.ErrorMessage & vbNewLine
                    End If

                Next

                ' The message can be empty when every error was placed on a visible column; the
                ' row still stays invalid.
                e.ErrorText = message
                row.RowError = message

            Else
                e.ErrorText = ""
                e.Valid = True
            End If


        Catch ex As Exception

            ' Any exception during validation marks the row invalid, so a save cannot continue
            ' past it.
            e.Valid = False
            mSysArgs.ShowErr(Me, ex)

        End Try

    End Sub

    ''' <summary>
    ''' Walks the grid's table and saves each added or modified row through the business object,
    ''' validating each one first, and returns True only if every row saved.
    ''' </summary>
    Public Overrides Function HandleGridSave() As Boolean
        Dim sourceTable As DataTable = Nothing
        Dim result As Interfaces.IMethodResult

        Try
            ' While this flag is set, RefreshData and the object-changed handler both return at
            ' once; the Finally block clears it on every exit path.
            Me.GridUpdateInProgress = True

            ' The choice depends on the runtime type name: a DataTable is used directly, a
            ' DataView gives its underlying Table, and any other source is reported and returns
            ' False.
            Select Case Me.Grid.DataSource.GetType.Name
                Case "DataTable"
                    sourceTable = CType(Me.Grid.DataSource, DataTable)
                Case "DataView"
                    sourceTable = CType(Me.Grid.DataSource, DataView).Table
                Case Else
                    mSysArgs.ShowErr(Me, "Grid Datasource is not able to be saved! (non Datatable)")
                    Return False
            End Select

            ' An empty or missing table skips the cache entirely and falls through to return True.
            If sourceTable IsNot Nothing AndAlso sourceTable.Rows.Count > 0 Then

                objObjectEvents.CacheStart()

                Dim validateRowArgs As DevExpress.XtraGrid.Views.Base.ValidateRowEventArgs

                For Each row As DataRow In sourceTable.Rows

                    ' Only added and modified rows are saved; unchanged and deleted rows are
                    ' skipped.
                    Select Case row.RowState

                        Case DataRowState.Added, DataRowState.Modified

                            result = BusinessObject.OpenDataRow(row)

                            If result.Result <> Interfaces.IMethodResult.MethodResultStatus.OK Then
                                objObjectEvents.CacheDrop()
                                mSysArgs.ShowErr(Me, result)
                                Return False
                            End If


                            ' Builds a ValidateRowEventArgs with row handle 0 so each row gets the
                            ' same checks as interactive editing. The first invalid row stops the
                            ' save, but rows already saved and accepted earlier in the loop remain
                            ' saved.
                            validateRowArgs = New DevExpress.XtraGrid.Views.Base.ValidateRowEventArgs(0, row)
                            OnValidateGridRow(Me.gvList, row, validateRowArgs)
                            If Not validateRowArgs.Valid Then
                                objObjectEvents.CacheDrop()
                                If Len(validateRowArgs.ErrorText) > 0 Then Me.mSysArgs.ShowErr(Me, validateRowArgs.ErrorText)
                                Return False
                            End If

                            ' After an OK save, the ID and timestamp the business object now holds
                            ' are written back to the row, so a new row shows its ID and the next
                            ' save carries the current timestamp.
                            result = BusinessObject.SaveRecord()

                            Select Case result.Result
                                Case Interfaces.IMethodResult.MethodResultStatus.OK
                                    ' Update the grid row data from the business object
                                    If Not row.Item(0).Equals(BusinessObject.ID) Then row.Item(0) = BusinessObject.ID
                                    If Not row.Item("Concur Time Stamp").Equals(BusinessObject.ConcurTimeStamp) Then
                                        row.Item("Concur Time Stamp") = BusinessObject.ConcurTimeStamp
                                    End If
                                    ' Accepting the row marks it Unchanged, so a later save does
                                    ' not write it again.
                                    row.AcceptChanges()
                                Case Else
                                    objObjectEvents.CacheDrop()
                                    mSysArgs.ShowErr(Me, result)
                                    Return False
                            End Select
                        Case Else
                            ' Do nothing
                    End Select

                Next

                ' The table is accepted and the event cache committed only after every row has
                ' saved.
                sourceTable.AcceptChanges()
                objObjectEvents.CacheObjectTypeCommit()

            End If

            Return True
        Catch ex As Exception

            objObjectEvents.CacheDrop()

            Me.mSysArgs.ShowErr(Me, ex)

        Finally
            Me.GridUpdateInProgress = False

        End Try

        ' Reached only after an exception has been caught and reported.
        Return False

    End Function


    ''' <summary>
    ''' Keeps the grid in step with ScheduleProcess changes that other code publishes through the
    ''' shared object events.
    ''' </summary>
    Private Sub objObjectEvents_evtObjectChanged(ByVal ObjectType As String, Action As Interfaces.IObjectEvents.zalbeRexAction, Values As Object) Handles objObjectEvents.evtObjectChanged
        ' Events can still arrive after the control is disposed, so they are ignored at that
        ' point.
        If Me.IsDisposed Then Exit Sub

        Try

            ' Notifications raised during this control's own save are ignored, because those rows
            ' were already updated in place.
            If Me.GridUpdateInProgress Then Exit Sub

            ' The handler may be called off the UI thread; it then re-invokes itself on the
            ' control's thread and returns.
            If Me.InvokeRequired Then
                Invoke(Sub() objObjectEvents_evtObjectChanged(ObjectType, Action, Values))
                Exit Sub
            End If

            Select Case ObjectType

                ' Only the "ScheduleProcess" type name is handled, which matches the GetType.Name
                ' published by DeleteRecordShow.
                Case "ScheduleProcess"
                    Select Case Action
                        Case Interfaces.IObjectEvents.zalbeRexAction.Insert, Interfaces.IObjectEvents.zalbeRexAction.Update

                            'Do not refresh the grid if we are row editing/adding other rows
                            If Me.GridEditable And Me.HasChanges Then Exit Sub

                            CheckForChangesAndRefreshData(Values)

                        Case Interfaces.IObjectEvents.zalbeRexAction.Delete
                            ' The focused handle is clamped after rows are removed: if handle 9
                            ' was focused and only 8 rows remain, row 7 is selected.
                            Dim view = Me.gvList

                            ' Remember the focused row as it may be changed by the row remove(s)
                            Dim focusedRowHandle As Integer = view.FocusedRowHandle

                            BaseRowRemoveById(Values)

                            ' Need to reset the focused row after update 
                            If focusedRowHandle > view.RowCount - 1 Then focusedRowHandle = view.RowCount - 1
                            view.SelectRow(focusedRowHandle)

                        Case Interfaces.IObjectEvents.zalbeRexAction.ReloadAll

                            CheckForChangesAndRefreshData()

                    End Select

            End Select

        Catch ex As Exception
            mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & MethodBase.GetCurrentMethod().Name, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Only the disposed check runs; message events have no other effect here.
    ''' </summary>
    Private Sub objObjectEvents_evtSendMessage(ByVal MessageId As Long, Message As Object) Handles objObjectEvents.evtSendMessage
        If Me.IsDisposed Then Exit Sub

    End Sub


    ''' <summary>
    ''' The text is printed as the report criteria, in the form "Subscription=" plus the trimmed
    ''' combo text and a semicolon.
    ''' </summary>
    Private Function GetReportCriteria() As String

        Return "" & _
                 "Subscription=" & Trim(CmbSubscriptionId.Text) & ";   "

    End Function

    Public Overrides Sub PrintGrid(previewFirst As Boolean)
        Dim args As New BeforeGridPrintEventArguments

        Try

            args.Title = "Schedule Process List"
            args.SubTitle = ""
            args.Criteria = Me.GetReportCriteria
            args.UserName = mSysArgs.AppUserName
            args.FooterText = ""
            ' Landscape is chosen when the view has more than four columns; this count includes
            ' hidden columns.
            args.Landscape = (Me.GridView.Columns.Count > 4)
            Me.BasePrintGrid(previewFirst, args)

        Catch ex As Exception

            mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & MethodBase.GetCurrentMethod().Name, ex)

        End Try


    End Sub


    ''' <summary>
    ''' A list of ids reactivates each record in turn, and any other value is taken as one id.
    ''' </summary>
    Private Sub ScheduleProcessListControl_ReactivateDeleted(value As Object) Handles Me.ReactivateDeleted
        Try

            With Me.BusinessObject
                If TypeOf value Is System.Collections.IList Then
                    For Each id In DirectCast(value, List(Of Object))
                        .ReActivateRecord(CInt(id))
                    Next
                Else
                    .ReActivateRecord(CInt(value))

                End If

            End With

        Catch ex As Exception
            Me.mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & MethodBase.GetCurrentMethod().Name, ex)
        End Try
    End Sub

    Private Sub ScheduleProcessListControl_DeletedDateChanged(value As Date) Handles Me.DeletedDateChanged
        Try

            ' A deleted-date change refreshes only while auto-refresh is on, which
            ' LoadListControls switches off for a short time.
            If Me.AutoRefreshOnFilterChanged Then RefreshData()

        Catch ex As Exception
            Me.mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub CmbSubscriptionId_EditValueChanged(sender As Object, e As EventArgs) Handles CmbSubscriptionId.EditValueChanged

        Try
            If Me.AutoRefreshOnFilterChanged Then RefreshData()
        Catch ex As Exception
            Me.mSysArgs.ShowErr(Me, ex)
        End Try

    End Sub

    ''' <summary>
    '''   Open a ScheduleProcess Edit form to edit the currently selected record, or add a new record
    ''' </summary>
    Public Overrides Sub EditRecordShow(sender As Object, e As EditRecordShowArguments)
        ' The new or edited record receives the current SubscriptionId as a default value. Nothing
        ' as KeyValues means add with id 0; otherwise the first key is edited.
        Dim id As Integer = 0
        Dim editForm As Form
        Dim Child As ScheduleProcessEdit
        Dim defaultValueList As List(Of DefaultValue)
        Try

            defaultValueList = New List(Of DefaultValue)
            defaultValueList.Add(New DefaultValue("SubscriptionId",
                                                  Me.SubscriptionId))

            If e.KeyValues Is Nothing Then

                'edit form add'
                Child = New ScheduleProcessEdit(mSysArgs)
                Child.SourceGridView = Me.GridView
                Child.OpenForm(id, defaultValueList)
                ' Called right after a new record's form is opened; the edit path below does not
                ' call it.
                Child.UIHasErrors()

            Else
                If TypeOf e.KeyValues Is IList Then
                    id = CInt(CType(e.KeyValues, IList)(0))
                Else
                    id = CInt(e.KeyValues)
                End If

                ' Open forms are searched by the Name "ScheduleProcessEdit" and their Id; a match
                ' is restored and brought to the front, so one record does not get two edit forms.
                For Each editForm In System.Windows.Forms.Application.OpenForms
                    If editForm.Name = "ScheduleProcessEdit" Then
                        If Not editForm.IsDisposed Then
                            Child = CType(editForm, ScheduleProcessEdit)
                            If CInt(Child.Id) = id Then

                                With Child
                                    .SourceGridView = Me.GridView
                                    If .WindowState = FormWindowState.Minimized Then .WindowState = FormWindowState.Normal
                                    .Visible = True
                                    .BringToFront()
                                End With

                                Exit Sub
                            End If
                        End If
                    End If
                Next

                Child = New ScheduleProcessEdit(mSysArgs)
                Child.SourceGridView = Me.GridView
                Child.OpenForm(id, defaultValueList)

            End If

        Catch ex As Exception

            mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & MethodBase.GetCurrentMethod().Name, ex)

        End Try
    End Sub

    ''' <summary>
    ''' Runs after each fetch, unless a custom layout is loaded, to hide key and helper columns,
    ''' format dates and memo text, and size the columns.
    ''' </summary>
    Private Sub ScheduleProcessListControl_AfterRefreshData(sender As Object) Handles Me.AfterRefreshData

        Dim aView As DevExpress.XtraGrid.Views.Grid.GridView

        If Not Me.GridView Is Nothing AndAlso Not Me.CustomLayoutLoaded Then


            Try
                aView = Me.GridView

                aView.BeginUpdate()

                Dim hideList As New List(Of String)

                With aView

                    ' The first column, which holds the ID, is always hidden when columns exist.
                    If .Columns.Count > 0 Then

                        'hide all unwanted columns
                        hideList.Add(.Columns(0).FieldName)

                        'Hide the fields used to locate other tables but display their name instead
                        hideList.Add("SubscriptionId")

                        ' The Subscription name column is hidden only when a subscription is
                        ' selected, because every row then shows the same value.
                        If Me.SubscriptionId <> 0 Then
                            hideList.Add("Subscription")
                        End If


                        hideList.Add("ScheduleTimeIntervalId")


                        hideList.Add("AppUserId")

                        If Me.HideDeleted Then
                            hideList.Add("Deleted Date")
                        End If

                        hideList.Add("Concur Time Stamp")

                        For Each colName As String In hideList
                            UIHelper.DevExpressGrid.HideGridColumn(Me.GridView, colName)
                        Next

                        ' Format date columns
                        Dim dateEdit As New RepositoryItemDateEdit
                        With dateEdit
                            UIHelper.XtraEditors.DisplayFormatAsDateTime(.DisplayFormat, Interfaces.Constants.DateAndTimeFormatStringIndex.dateAndHrMin)
                            .NullDate = Interfaces.Constants.EmptyDateValue
                        End With

                        'format all the date and time columns
                        For Each col As GridColumn In .Columns
                            ' Only visible columns are formatted. Start, Next Due and Expires
                            ' become read-only date-times, Details becomes a two-line memo,
                            ' Enabled is editable only when the grid is editable, and every other
                            ' column is read-only, with names starting "_" moved out of view.
                            If Not col.Visible Then Continue For

                            Select Case col.FieldName
                                Case "Start", "Next Due", "Expires"
                                    col.OptionsColumn.AllowEdit = False
                                    col.ColumnEdit = dateEdit
                                Case "Details"
                                    col.OptionsColumn.AllowEdit = False
                                    Dim mem As New RepositoryItemMemoEdit
                                    mem.LinesCount = 2
                                    col.ColumnEdit = mem
                                Case "Enabled"
                                    col.OptionsColumn.AllowEdit = Me.GridEditable
                                Case Else
                                    col.OptionsColumn.AllowEdit = False
                                    If Mid(col.FieldName, 1, 1) = "_" Then
                                        col.VisibleIndex = -1
                                    End If

                            End Select
                        Next

                    End If

                    'wish to restrict fetched data
                    Select Case Me.ParentKeyColumnName
                        ' When the parent key is SubscriptionId, both subscription columns are
                        ' hidden, since the parent already fixes the subscription.
                        Case "SubscriptionId"
                            .Columns("SubscriptionId").Visible = False
                            .Columns("Subscription").Visible = False
                        Case Else

                    End Select

                    'Ensure the first column is visible for uses that operate by hovering the mouse over a cell
                    'and rely on the column header - specifically to select a row
                    Me.VisibleColumnIndexesReset()

                    ' If the focused column was just hidden, focus moves to the first visible
                    ' column that accepts focus.
                    If Not aView.FocusedColumn Is Nothing AndAlso aView.FocusedColumn.VisibleIndex < 0 Then
                        'Ensure that the focused column is actually visible
                        For Each col As GridColumn In aView.VisibleColumns
                            If col.OptionsColumn.AllowFocus Then
                                aView.FocusedColumn = col
                                Exit For
                            End If
                        Next
                    End If

                    ' The mini version keeps only Period, Details, Enabled, Next Due and Expires
                    ' visible.
                    If Me.MiniVersion And .Columns.Count > 0 Then
                        For Each col As GridColumn In .Columns

                            Select Case col.FieldName
                                Case "Period", "Details", "Enabled", "Next Due", "Expires"

                                Case Else

                                    col.Visible = False
                            End Select
                        Next

                    End If

                    UIHelper.XtraGridViewSetAllGridColumnAlignsByDataType(Me.GridView)

                    ' Auto width is turned off so BestFitColumns sizes columns by their content;
                    ' Details is then fixed at 200 with auto row height so the memo text wraps.
                    aView.OptionsView.ColumnAutoWidth = False
                    aView.BestFitColumns()

                    If aView.Columns.Count > 0 Then
                        aView.OptionsView.RowAutoHeight = True
                        aView.Columns("Details").Width = 200
                    End If


                End With

            Catch ex As Exception
                mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & MethodBase.GetCurrentMethod().Name, ex)
            Finally
                ' EndUpdate runs in Finally so it always pairs with BeginUpdate, even after an
                ' error.
                Me.GridView.EndUpdate()
            End Try

            ' Runs after each reload, because the focused row may have changed.
            Me.RunNowButtonStateRefresh()

        End If
    End Sub

#End Region
    Private Sub RunNowButtonStateRefresh()
        ' A focused handle below 0, such as no focused row or a group row in DevExpress, disables
        ' the button.
        Dim value As Boolean = UIHelper.DevExpressGrid.FocusedRowHandle(Me.Grid.MainView) > -1
        Me.SimpleButtonRunNow.Enabled = value
    End Sub

    Private Sub SimpleButtonRunNow_Click(sender As Object, e As EventArgs) Handles SimpleButtonRunNow.Click
        Try

            RunNow()
        Catch ex As Exception
            Me.mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & MethodBase.GetCurrentMethod().Name, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Lets handlers save pending edits or cancel, then runs the scheduled process for every
    ''' selected key.
    ''' </summary>
    Private Sub RunNow()
        Dim Cancel As Boolean
        Dim result As Interfaces.IMethodResult

        RaiseEvent SaveIfDirty(Cancel)

        If Cancel Then Exit Sub

        Dim scheduler As New RenreLorSchedule(mSysArgs)


        ' The list allows several rows to be selected; then the key is a list, and each runs.
        Dim keys As IList = If(TypeOf Me.SelectedKeyValue Is IList, CType(Me.SelectedKeyValue, IList), {Me.SelectedKeyValue})
        ' Each key is run in turn; a non-OK result raises no event, and the loop moves on to the
        ' next key.
        For Each key As Object In keys
            result = scheduler.RunScheduledProcess(CInt(key), True)
            If result.Result = Interfaces.IMethodResult.MethodResultStatus.OK Then
                RaiseEvent RunNowCompleted()
            End If
        Next

    End Sub

    ''' <summary>
    ''' The Run Now button state is refreshed whenever the focused record changes.
    ''' </summary>
    Private Sub ScheduleProcessListControl_RecordChanged(sender As Object, rowHandle As Integer, previousRowHandle As Integer, keyValue As Object) Handles Me.RecordChanged
        Try
            Me.RunNowButtonStateRefresh()
        Catch ex As Exception
            Me.mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & MethodBase.GetCurrentMethod().Name, ex)
        End Try
    End Sub

End Class
