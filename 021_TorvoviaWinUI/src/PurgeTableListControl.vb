Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.Base
Imports Torvovia.Interfaces
Imports System.Windows.Forms
Imports DevExpress.XtraEditors

''' <summary>
''' List of purge table definitions, filtered by type and deleted date. Supports edit dialogs,
''' delete, reactivate, grid save and print, and keeps in step with change events from other
''' screens.
''' </summary>
Public Class PurgeTableListControl

    ''' <summary>
    ''' Requires a business object with SysArgs set. It becomes this list's data object before
    ''' InitCommon runs.
    ''' </summary>
    Public Overloads Sub Init(businessObject As Core.PurgeTable)
        If businessObject Is Nothing Then
            Throw New ArgumentNullException("businessObject")
        Else
            If businessObject.SysArgs Is Nothing Then
                Throw New NullReferenceException("SysArgs property of business object is not set")
            Else
                Me.BusinessObject = businessObject
                Me.InitCommon(businessObject.SysArgs)
            End If
        End If
    End Sub

    Protected Overrides Sub InitCommon(ByVal sysArgs As Interfaces.ISystemArguments)

        mSysArgs = sysArgs
        objObjectEvents = mSysArgs.ObjectEvents
        ' Init sets BusinessObject first, so one is created here only when InitCommon runs without
        ' it.
        If BusinessObject Is Nothing Then BusinessObject = New Core.PurgeTable(sysArgs)

        ' Permanent deletes are offered only when IsTorvoviaUser is true for the current user.
        Me.AllowEnforcedDelete = sysArgs.CoreApp.CurrentAppUser.IsTorvoviaUser

        ' The type combo is filled and set to 0 before the first load, so the first fetch has no
        ' type filter.
        Me.LoadListControls()

        If Me.EnableAutoDataLoading Then
            Me.RefreshData()
        End If
    End Sub

    <System.ComponentModel.Browsable(False), _
System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Shadows Property BusinessObject() As Core.PurgeTable
        Get
            If TypeOf DataObject Is Core.PurgeTable Then
                ' Any other type of DataObject reads back as Nothing.
                Return DataObject
            Else
                Return Nothing
            End If
        End Get
        Set(ByVal value As Core.PurgeTable)
            DataObject = value
            If value IsNot Nothing Then
                With value
                    ' The map is rebuilt for each object. Validation uses it through
                    ' GetDataRowMapFieldName, so errors on PurgeTableID look for the "ID" grid
                    ' column.
                    .DataRowMapReset()
                    .DataRowMapAdd("PurgeTableID", "ID")
                    .DataRowMapAdd("ConcurTimeStamp", "Concur Time Stamp")
                End With
            End If
        End Set
    End Property

    <System.ComponentModel.Browsable(False), _
System.ComponentModel.DesignerSerializationVisibility(Global.System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property PurgeTableTypeID() As Integer
        Get
            ' EditValue converts to Integer and Nothing becomes 0, which this control treats as no
            ' type selected. LoadListControls sets 0, and the filter and new-row defaults skip it.
            Return Me.CmbPurgeTableTypeID.EditValue
        End Get
        Set(ByVal value As Integer)
            Me.CmbPurgeTableTypeID.EditValue = value
        End Set
    End Property

    Private mPurgeTableType As Core.PurgeTableType
    Public ReadOnly Property PurgeTableType() As Core.PurgeTableType
        Get
            With Me
                ' Created once and reused. It is reopened only when the selected type differs from
                ' its ID, and type 0 gives a new record. If opening fails, the cache is cleared
                ' before the throw, so the next read tries again.
                If mPurgeTableType Is Nothing Then
                    mPurgeTableType = New Core.PurgeTableType(mSysArgs)
                    'If the user selects <New> from the combo, then mark the
                    'selected PurgeTable as a new one. This ensures that at save
                    'time, there is not a warning about possibly saving a record
                    'that has not been edited in the UI
                    mPurgeTableType.AddNew()
                End If
                With mPurgeTableType
                    If CInt(.ID) <> PurgeTableTypeID Then

                        If PurgeTableTypeID = 0 Then
                            .AddNew()
                        Else
                            Dim mr As IMethodResult = .OpenRecord(PurgeTableTypeID)
                            If mr.Result <> IMethodResult.MethodResultStatus.Successful Then
                                mPurgeTableType = Nothing
                                Throw New ApplicationException("Unable to open PurgeTableType record. " & mr.ErrorMessage)
                            End If
                        End If
                    End If
                End With

            End With
            Return mPurgeTableType
        End Get
    End Property

    Public Sub LoadListControls()
        Dim initRefreshOnFilterChanged As Boolean = AutoRefreshOnFilterChanged

        ' Turned off while the combo is filled and reset, so EditValueChanged does not trigger a
        ' refresh. Restored afterwards.
        AutoRefreshOnFilterChanged = False

        ControlLoadsModule.CmbPurgeTableTypeIdLoad(Me.mSysArgs, Me.CmbPurgeTableTypeID, _
           Interfaces.Constants.addItemIndex.addItemLast, Me.DeletedDate)

        'This is a hack to make the combo show the unspefied value first item. The first item is the unspecified item.
        Me.PurgeTableTypeID = 0
        AutoRefreshOnFilterChanged = initRefreshOnFilterChanged
    End Sub

    Private Sub PurgeTableListControl_FetchGridArguments(ByVal sender As Object, ByVal gridRefreshArgs As GridRefreshArguments) Handles MyBase.FetchGridArguments
        Dim args As New Core.PurgeTable.FilterArguments()
        With args
            ' Comparing an Integer to Nothing tests for 0, so no type condition is sent when no
            ' type is selected. The deleted-date condition is added only while deleted entries are
            ' shown.
            If Me.PurgeTableTypeID <> Nothing Then .PurgeTableTypeID("=") = PurgeTableTypeID
            If Me.HideDeleted = False Then .DeletedDate(">=") = Me.DeletedDate
        End With
        gridRefreshArgs.FilterArgs = args
    End Sub

    Public Overrides Sub RefreshData()
        ' Skipped while HandleGridSave is running.
        If Not GridUpdateInProgress Then
            Try
                'Remove DevExpress grid column objects that may be left over (needed to address DevExpress issue)
                If Not GridView Is Nothing AndAlso CustomLayoutLoaded = False Then GridView.Columns.Clear()

                MyBase.RefreshData()

            Catch ex As Exception
                mSysArgs.ShowErr(Me, ex)
            End Try
        End If
    End Sub

    Public Function SaveChanges() As Boolean
        Return HandleGridSave()
    End Function

    Public Overrides Sub EditRecordShow(ByVal sender As Object, ByVal e As EditRecordShowArguments)
        Dim recordID As Integer = Nothing

        Try
            'Default the combo value on the new record
            Dim PurgeTableTypeIDOnNewRecord As New List(Of DefaultValue)

            'Set the combobox value equal to the value that is selected in the PurgeTable filter
            PurgeTableTypeIDOnNewRecord.Add(New DefaultValue("PurgeTableTypeID", PurgeTableTypeID))

            ' No key means a new record. recordID stays 0, and the type defaults to the filter's
            ' selection.
            If e.KeyValues Is Nothing Then
                'New Record required, no need to check if one is open already
                Dim frmNew As New PurgeTableEdit(mSysArgs)
                frmNew.SourceGridView = Me.GridView
                frmNew.OpenForm(recordID, PurgeTableTypeIDOnNewRecord)
                'ok, some UI assigned values may have things that need testing
                Call frmNew.UIHasErrors()
            Else
                If TypeOf e.KeyValues Is System.Collections.IList Then
                    ' For a list of keys, only the first is opened.
                    recordID = CInt(CType(e.KeyValues, System.Collections.IList)(0))
                Else
                    recordID = e.KeyValues
                End If

                Dim frmExisting As PurgeTableEdit
                For Each testForm As Form In System.Windows.Forms.Application.OpenForms
                    ' Open dialogs are found by form Name, so a form named "PurgeTableEdit" must
                    ' be a PurgeTableEdit or the assignment below throws. A matching dialog is
                    ' reused and rebound to this grid instead of a second one being opened.
                    If testForm.Name = "PurgeTableEdit" AndAlso Not testForm.IsDisposed Then
                        frmExisting = testForm
                        If CInt(frmExisting.Id) = recordID Then
                            'Form is already open, just set it to the active window 
                            With frmExisting
                                .SourceGridView = Me.GridView
                                If .WindowState = FormWindowState.Minimized Then .WindowState = FormWindowState.Normal
                                .Visible = True
                                .BringToFront()
                            End With
                            Exit Sub
                        End If
                    End If
                Next

                Dim frm As New PurgeTableEdit(mSysArgs)
                frm.SourceGridView = Me.GridView
                frm.OpenForm(recordID, PurgeTableTypeIDOnNewRecord)

            End If

        Catch ex As Exception
            mSysArgs.ShowErr(Me, Me.GetType().Name & " ." & Reflection.MethodInfo.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    Public Overrides Sub DeleteRecordShow(ByVal sender As Object, ByVal e As DeleteRecordShowArguments)
        Dim mr As IMethodResult
        Dim recordIDs As List(Of Object)

        Dim errCaption As String = "Delete Purge Table Record"

        If TypeOf e.KeyValues Is System.Collections.IList Then
            ' The conversion requires the list to be a List(Of Object). Any other IList type
            ' throws here, outside the Try.
            recordIDs = e.KeyValues
            If recordIDs.Count = 0 Then
                Me.MessageBoxShow("No records have been selected", "Delete Purge Table record(s)", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
        Else
            recordIDs = New List(Of Object)
            recordIDs.Add(e.KeyValues)
        End If

        Dim permanentDeleteString As String = ""
        ' The prompt wording and the enforced-delete flag passed below use the same condition.
        ' Change them together so the question matches the action.
        If Me.AllowEnforcedDelete AndAlso Not Me.HideDeleted Then permanentDeleteString = "Do you want to PERMANTLY "
        If Me.MessageBoxShow(permanentDeleteString & "Delete the " & recordIDs.Count.ToString & " selected Purge Table record(s)?", _
           "Delete Purge Table Records", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then Exit Sub

        'Is this record busy? If so display warning and return 
        For Each recordId In recordIDs
            ' Every record is checked before any is deleted. Records that no longer exist skip the
            ' check. A failure with an error message, or any unexpected result, cancels the whole
            ' delete. A failure with only a warning asks the user whether to continue.
            If BusinessObject.RecordExists(recordId) Then
                mr = BusinessObject.DeleteRecordOK(recordId)
                With mr
                    Select Case .Result
                        Case IMethodResult.MethodResultStatus.Successful
                            'Do nothing
                        Case IMethodResult.MethodResultStatus.Failed
                            If Len(mr.ErrorMessage) > 0 Then
                                Me.MessageBoxShow(mr.ErrorMessage, errCaption, MessageBoxButtons.OK, MessageBoxIcon.Information)
                                Exit Sub
                            End If
                            If Me.MessageBoxShow("Warning: " & vbCrLf _
                                               & mr.WarningMessage & vbCrLf _
                                               & "Continue ?", "Remove Purge Table Record", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.No Then Exit Sub
                        Case Else
                            mSysArgs.ShowErr(Me, mr)
                            Exit Sub
                    End Select
                End With
            End If
        Next

        Try
            'Start Caching object events until we commit the changes
            objObjectEvents.CacheStart()
            ' Events stay cached until the commit below. On any failure they are dropped, so other
            ' lists never see a partial delete.
            mr = BusinessObject.DeleteRecordsByIds(recordIDs.ToArray, False, True, Me.AllowEnforcedDelete And Not Me.HideDeleted)
            With mr
                Select Case .Result
                    Case IMethodResult.MethodResultStatus.Successful
                        'Do nothing
                    Case Else
                        objObjectEvents.CacheDrop()
                        mSysArgs.ShowErr(Me, mr)
                        Exit Sub
                End Select
            End With

            'Refresh the data on all the other matching controls
            mSysArgs.ObjectEvents.ObjectChanged(BusinessObject.GetType.Name, Interfaces.IObjectEvents.zalbeRexAction.sachgDeleted, recordIDs)

            'Let any SQL server trigger management complete before we commit the whole thing for cross communication
            Threading.Thread.Sleep(1000)

            'Commit the changes to all row controls viewing this data
            objObjectEvents.CacheCommit()

            If Me.UsesDeletedDate And Me.HideDeleted Then
                Me.DeletedDate = mSysArgs.GetServerDate
            End If

        Catch ex As Exception
            objObjectEvents.CacheDrop()
            mSysArgs.ShowErr(Me, Me.GetType().Name & " ." & Reflection.MethodInfo.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    Private Sub PurgeTableListControl_InitNewRow(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.InitNewRowEventArgs) Handles MyBase.InitNewRow
        Try
            Dim view As DevExpress.XtraGrid.Views.Grid.GridView = sender
            Dim row As DataRow = view.GetDataRow(e.RowHandle)
            BusinessObject.InitDataRow(row)
            ' A new row under a parent key gets -1 in that column.
            If Len(Me.ParentKeyColumnName) > 0 Then row(Me.ParentKeyColumnName) = -1

            If PurgeTableTypeID <> Nothing Then row("PurgeTableTypeID") = PurgeTableTypeID

        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Public Overrides Sub OnValidateGridRow(ByVal view As DevExpress.XtraGrid.Views.Grid.GridView, ByVal row As DataRow, ByVal e As DevExpress.XtraGrid.Views.Base.ValidateRowEventArgs)
        Dim mr As IMethodResult
        Dim vres As List(Of IValidateRecordResult)
        Dim gridFieldName As String, errmsg As String

        Try
            'This flag ensures uniqueness, just like the DB which is disabled when we save all 
            'records to the DB, and the DB testing will catch it as an error, now that we allow 
            'non-consecutive keys
            BusinessObject.SkipDbUniquesness = True

            'Clear out any errors from any previous validation unless it was already set at this level
            '(e.g when the user edited another grid row then clicked a save key)
            view.ClearColumnErrors()
            row.ClearErrors()

            'Datatable has not yet been loaded with UI values. We must open the DataTable values into the class.
            mr = BusinessObject.OpenDataRow(row)
            ' The row could not be loaded into the business object, so nothing else is validated.
            If mr.Result <> IMethodResult.MethodResultStatus.Successful Then
                e.Valid = False
                e.ErrorText = mr.ErrorMessage
                Exit Sub
            End If

            'Perform internal (business logic) validation of record
            vres = BusinessObject.ValidateRecord()

            'Add UI bound virtual field validation checks to the core Business class
            If Not BusinessObject.FetchListTestUnique(CType(GridDatasource, DataTable), row) Then
                vres.Add(New Core.ValidateRecordResult("PurgeTableID", "Record already exists."))
            End If

            'Now load errors on screen if there are any errors, otherwise return with success
            If vres.Count > 0 Then
                e.Valid = False
                errmsg = ""

                For Each validationResult As Core.ValidateRecordResult In vres
                    With validationResult
                        'Translate the fieldname into a datasource columnname (one is the same in this case)
                        gridFieldName = BusinessObject.GetDataRowMapFieldName(.FieldName)

                        ' Errors for a column that is missing from the view, or hidden
                        ' (VisibleIndex below 0), are joined by CRLF into the dialog text and the
                        ' row error. Visible columns get a warning on the column instead.
                        If Not view.Columns(gridFieldName) Is Nothing Then
                            'Check that the column is visible (if no index, then the column is not a visible column in this grid)
                            '   Yes, then use standard grid column error placement
                            If view.Columns(gridFieldName).VisibleIndex >= 0 Then
                                view.SetColumnError(view.Columns(gridFieldName), .ErrorMessage, DevExpress.XtraEditors.DXErrorProvider.ErrorType.Warning)
                            Else
                                '    No, the validaion field is not visible (always), then put the error message in the dialog error text AND in the row error text (see below)
                                ' So, for the error, String a list of the errors together and display in the EditRecord dialog error text
                                errmsg = errmsg & .ErrorMessage & vbCrLf
                            End If

                        Else
                            'The oject to send the error to is not available
                            ' So, for the error, String a list of the errors together and display in the EditRecord dialog error text
                            errmsg = errmsg & .ErrorMessage & vbCrLf

                        End If
                    End With
                Next
                e.ErrorText = errmsg

                'Set the row error for visability in the grid if no other errors
                row.RowError = errmsg

            Else
                e.ErrorText = ""
                e.Valid = True
            End If

        Catch ex As Exception
            e.Valid = False
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Public Overrides Function HandleGridSave() As Boolean
        Dim mr As IMethodResult
        Dim dt As DataTable = Nothing

        Try

            ' While this flag is set, RefreshData does nothing and incoming object events are
            ' ignored, so the table being iterated is not reloaded mid-save. The Finally clears it
            ' on every path.
            GridUpdateInProgress = True

            ' The match is on the exact type name, so a subclass of DataTable or DataView falls to
            ' the error branch. A Nothing DataSource throws here, and the function then returns
            ' False through the Catch.
            Select Case Grid.DataSource.GetType().Name
                Case "DataTable"
                    dt = Grid.DataSource


                Case "DataView"
                    dt = CType(Grid.DataSource, DataView).Table

                Case Else
                    mSysArgs.ShowErr(Me, "Grid Datasource is not able to be saved! (non Datatable)")
                    Return (False)

            End Select

            If Not dt Is Nothing Then
                If dt.Rows.Count > 0 Then
                    objObjectEvents.CacheStart()
                    For Each dr As DataRow In dt.Rows
                        Select Case dr.RowState
                            Case DataRowState.Added, DataRowState.Modified
                                mr = BusinessObject.OpenDataRow(dr)
                                If mr.Result <> IMethodResult.MethodResultStatus.Successful Then
                                    ' Rows saved earlier in this loop stay saved and accepted.
                                    ' Dropping the cache only discards their change notifications.
                                    objObjectEvents.CacheDrop()
                                    mSysArgs.ShowErr(Me, mr)
                                    Return (False)
                                End If

                                ' OnValidateGridRow reopens this row into BusinessObject, so
                                ' validation must stay directly before SaveRecord. The business
                                ' object saves whichever row was opened into it last.
                                Dim vargs = New ValidateRowEventArgs(0, dr)
                                OnValidateGridRow(gvList, dr, vargs)
                                If vargs.Valid = False Then
                                    objObjectEvents.CacheDrop()
                                    If Len(vargs.ErrorText) > 0 Then mSysArgs.ShowErr(Me, vargs.ErrorText)
                                    Return False
                                Else
                                    mr = BusinessObject.SaveRecord()
                                    Select Case mr.Result
                                        Case IMethodResult.MethodResultStatus.Successful
                                            'Copy any data that the db derived (Id and RowGuid) on new records
                                            If Not dr(0).Equals(BusinessObject.ID) Then dr(0) = BusinessObject.ID
                                            If Not dr("Concur Time Stamp").Equals(BusinessObject.ConcurTimeStamp) Then dr("Concur Time Stamp") = BusinessObject.ConcurTimeStamp
                                            ' Accepting the row marks it saved, so a retry after a
                                            ' later failure does not save it twice.
                                            dr.AcceptChanges()
                                        Case Else
                                            objObjectEvents.CacheDrop()
                                            mSysArgs.ShowErr(Me, mr)
                                            Return False
                                    End Select
                                End If
                        End Select
                    Next
                    ' Rows in Deleted state are skipped by the loop above, and accepting the table
                    ' drops them from it without any database delete.
                    dt.AcceptChanges()
                    'Tell all other listControls watching that there are new records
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

    End Function

    Private Sub PurgeTableListControl_AfterRefreshData(ByVal sender As Object) Handles MyBase.AfterRefreshData

        If Not GridView Is Nothing AndAlso CustomLayoutLoaded = False Then
            Try
                With GridView
                    .BeginUpdate()
                    Dim col As DevExpress.XtraGrid.Columns.GridColumn

                    Dim columnsToRemove As New List(Of String)
                    ' With no columns, nothing is hidden or fitted. Otherwise hidden are the first
                    ' column (the key), the raw type ID, the type name when one type is filtered,
                    ' Deleted Date when deleted entries are hidden, and the timestamp.
                    If .Columns.Count > 0 Then
                        'pk column
                        columnsToRemove.Add(.Columns(0).FieldName)

                        columnsToRemove.Add("PurgeTableTypeID")
                        If Me.PurgeTableTypeID <> Nothing Then columnsToRemove.Add("Type")

                        If Me.HideDeleted Then columnsToRemove.Add("Deleted Date")

                        columnsToRemove.Add("Concur Time Stamp")

                        For Each columnToRemove In columnsToRemove
                            UIHelper.DevExpressGrid.HideGridColumn(Me.GridView, columnToRemove)
                        Next

                        If Me.GridEditable Then
                            ' Every visible column ends up editable. Add a Case for a field name
                            ' to make that field read-only.
                            For Each col In .Columns
                                If col.Visible Then
                                    Select Case col.FieldName
                                        Case Else
                                            col.OptionsColumn.AllowEdit = True
                                    End Select
                                End If
                                col = Nothing
                            Next
                        End If

                        'Now hide or show columns based on the parent key, if defined
                        '(to force column removal let column equal ParentKeyColumnName)
                        Select Case Me.ParentKeyColumnName
                            Case "PurgeTableTypeID"
                                .Columns("PurgeTableTypeID").Visible = False
                                .Columns("Type").Visible = False
                        End Select
                        Me.VisibleColumnIndexesReset()

                        ' Check focused column
                        If Not .FocusedColumn Is Nothing AndAlso .FocusedColumn.VisibleIndex < 0 Then
                            Dim visColumn As DevExpress.XtraGrid.Columns.GridColumn
                            For Each visColumn In .VisibleColumns
                                If visColumn.OptionsColumn.AllowFocus Then
                                    .FocusedColumn = visColumn
                                    Exit For
                                End If
                            Next
                        End If

                        UIHelper.XtraGridViewSetAllGridColumnAlignsByDataType(Me.GridView)

                        .OptionsView.ColumnAutoWidth = False
                        .BestFitColumns()

                        ' Runs last so a saved layout overrides the hiding and best fit above.
                        LoadGridLayout(Me.mSysArgs)

                    End If

                End With
            Catch ex As Exception
                mSysArgs.ShowErr(Me, Me.GetType().Name & " ." & Reflection.MethodInfo.GetCurrentMethod.Name, ex)
            Finally
                ' Pairs with BeginUpdate on every path, including an exception.
                GridView.EndUpdate()
            End Try
        End If
    End Sub


    Private Sub objObjectEvents_evtObjectChanged(ByVal ObjectType As String, ByVal Action As Interfaces.IObjectEvents.zalbeRexAction, ByVal Values As Object) Handles objObjectEvents.evtObjectChanged
        If Me.IsDisposed Then Exit Sub

        Try
            ' Events are ignored during a grid save; HandleGridSave commits its own once all rows
            ' are stored.
            If GridUpdateInProgress Then
                Exit Sub
            Else
                If Me.InvokeRequired Then
                    ' Invoke blocks until the UI thread has rerun this handler, so the grid is
                    ' only touched on that thread.
                    Invoke(Sub() objObjectEvents_evtObjectChanged(ObjectType, Action, Values))
                Else
                    Select Case ObjectType
                        ' This must match BusinessObject.GetType.Name, which DeleteRecordShow
                        ' sends with its change event.
                        Case "PurgeTable" 'objects persisted in this table
                            Select Case Action
                                Case IObjectEvents.zalbeRexAction.sachgCreated, IObjectEvents.zalbeRexAction.sachgChanged
                                    ' Ignored while the grid is editable, so a refresh does not
                                    ' overwrite unsaved grid edits.
                                    If GridEditable Then Exit Sub
                                    'Chance the record still exist (another client might have deleted it)
                                    CheckForChangesAndRefreshData(Values, "")
                                Case IObjectEvents.zalbeRexAction.sachgDeleted
                                    With gvList
                                        Dim focusedRowHandle As Integer = .FocusedRowHandle
                                        BaseRowRemoveById(Values, "")
                                        ' Try to maintain the focus after the delete, otherwise the timer will do it
                                        If focusedRowHandle > .RowCount - 1 Then focusedRowHandle = .RowCount - 1
                                        .SelectRow(focusedRowHandle)
                                    End With
                                Case IObjectEvents.zalbeRexAction.sachgUndeleted
                                    'A record was undeleted and the current filter may accept this record 
                                    'Fetch the undeleted object if it is not in the list
                                    CheckForChangesAndRefreshData()
                                Case Else
                                    'Do Nothing

                            End Select
                        Case Else
                            'Do Nothing

                    End Select
                End If
            End If

        Catch ex As Exception
            mSysArgs.ShowErr(Me, Me.GetType().Name & " ." & Reflection.MethodInfo.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    Private Sub objObjectEvents_evtSendMessage(ByVal MessageId As Long, ByVal Message As Object) Handles objObjectEvents.evtSendMessage
        If Me.IsDisposed Then Exit Sub

    End Sub

    Private Function GetReportCriteria() As String
        GetReportCriteria = ""
        ' With no type selected this gives "Type=;".
        GetReportCriteria &= "Type=" & Trim(Me.CmbPurgeTableTypeID.Text) & ";" & "   "
    End Function

    Public Overrides Sub PrintGrid(ByVal previewFirst As Boolean)
        Dim args As New BeforeGridPrintEventArguments

        Try

            args.Title = "Purge Table List"
            args.SubTitle = ""
            args.Criteria = GetReportCriteria()
            args.UserName = mSysArgs.AppUserName
            args.FooterText = ""
            ' Counts all grid columns, hidden ones included. More than 4 prints landscape.
            args.Landscape = CBool(IIf(Me.GridView.Columns.Count > 4, True, False))

            Call BasePrintGrid(previewFirst, args)

        Catch ex As Exception
            Me.mSysArgs.ShowErr(Me, Me.GetType().Name & " ." & Reflection.MethodInfo.GetCurrentMethod.Name, ex)
        End Try
    End Sub


    Private Sub PurgeTableListControl_ReactivateDeleted(ByVal value As Object) Handles MyBase.ReactivateDeleted
        Try
            With Me.BusinessObject
                If TypeOf value Is System.Collections.IList Then
                    ' The list must be a List(Of Object) or the cast throws. Records reactivated
                    ' before a failure stay reactivated.
                    For Each recordId As Object In CType(value, List(Of Object))
                        .ReActivateRecord(CInt(recordId))
                    Next
                Else
                    .ReActivateRecord(CInt(value))
                End If
            End With
        Catch ex As Exception
            Me.mSysArgs.ShowErr(Me, Me.GetType().Name & " ." & Reflection.MethodInfo.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    Private Sub PurgeTableListControl_DeletedDateChanged(ByVal value As Date) Handles MyBase.DeletedDateChanged
        Try
            ' Refreshes only when AutoRefreshOnFilterChanged is on; LoadListControls turns it off
            ' while it resets the combo.
            If Me.AutoRefreshOnFilterChanged Then Me.RefreshData()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub CmbPurgeTableTypeID_EditValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbPurgeTableTypeID.EditValueChanged
        Try
            If Me.AutoRefreshOnFilterChanged Then Me.RefreshData()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

End Class
