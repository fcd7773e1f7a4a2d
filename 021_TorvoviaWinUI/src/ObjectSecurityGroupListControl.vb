' A WinForms list control that shows ObjectSecurityGroup records in a DevExpress grid, filtered by
' deleted date and by an optional excluded group id. It lets the user edit, delete, reactivate,
' save in-grid edits, print, and copy one group's items to another group. Init checks the business
' object and passes its SysArgs to InitCommon, which subscribes to the object-events hub and may
' load data; each refresh takes its filter from FetchGridArguments, and AfterRefreshData then
' shapes the columns. Deletes and grid saves wrap their notifications in the events cache,
' committing them on success and dropping them on failure. A copy opens a second list in select
' mode, and the chosen group id comes back through evtSendMessage, matched on a requested message
' id.
Imports Torvovia.Core
Imports Torvovia.Interfaces

<System.ComponentModel.ToolboxItem(False)>
Public Class ObjectSecurityGroupListControl

#Region "Declarations"
    ''' <summary>
    ''' Group id left out of the list; zero means no exclusion. When non-zero, FetchGridArguments
    ''' adds an Id "&lt;&gt;" filter and RecordChanged hides the copy button, so a list opened to
    ''' pick a copy destination neither offers the source group nor starts another copy.
    ''' </summary>
    Public ExcludeSecurityGroupId As Integer
    ''' <summary>
    ''' Message id requested from the events hub when a copy starts. evtSendMessage acts only on
    ''' messages carrying this id, which ties the returned selection to the copy that asked for it.
    ''' It stays zero until the first copy request.
    ''' </summary>
    Private CopyDestinationSecurityGroupMessageId As Long
#End Region

#Region "Constructor"
    Public Sub New()
        InitializeComponent()
    End Sub
#End Region

#Region "Init"
    ''' <summary>
    ''' Entry point when the caller already holds a business object. The object must carry SysArgs,
    ''' because InitCommon takes its system arguments from it.
    ''' </summary>
    Public Overloads Sub Init(businessObject As ObjectSecurityGroup)
        If businessObject Is Nothing Then
            Throw New ArgumentNullException(NameOf(businessObject))

        ElseIf businessObject.SysArgs Is Nothing Then
            Throw New NullReferenceException("SysArgs property of business object is not set")
        End If

        ' Set before InitCommon so that InitCommon keeps this object instead of creating a fresh
        ' ObjectSecurityGroup.
        Me.BusinessObject = businessObject
        Me.InitCommon(businessObject.SysArgs)
    End Sub

    ''' <summary>
    ''' Stores the system arguments and subscribes to their object-events hub, whose handlers below
    ''' keep the grid in step with changes made elsewhere. A default business object is created when
    ''' none has been assigned. Data loads here only when EnableAutoDataLoading is set; otherwise
    ''' the caller must call RefreshData.
    ''' </summary>
    Protected Overrides Sub InitCommon(sysArgs As ISystemArguments)
        Me.mSysArgs = sysArgs
        objObjectEvents = mSysArgs.ObjectEvents()

        If BusinessObject Is Nothing Then
            BusinessObject = New ObjectSecurityGroup(sysArgs)
        End If

        ' Permanent deletes are offered only to users whose IsTorvoviaUser is set. DeleteRecordShow
        ' also requires deleted rows to be shown.
        AllowEnforcedDelete = sysArgs.CoreApp.CurrentAppUser.IsTorvoviaUser

        LoadListControls()

        If Me.EnableAutoDataLoading Then
            Me.RefreshData()
        End If
    End Sub
#End Region

#Region "Public Properties"
    ''' <summary>
    ''' Typed view over the base DataObject; the getter returns Nothing when DataObject holds
    ''' anything other than an ObjectSecurityGroup. Setting it rebuilds the data row map, which
    ''' turns business-object field names into grid column captions, e.g. ObjectSecurityGroupId
    ''' becomes "ID". OnValidateGridRow uses this map to place errors on columns.
    ''' </summary>
    <System.ComponentModel.Browsable(False)>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Property BusinessObject As ObjectSecurityGroup
        Get
            Return _
                    TryCast(MyBase.DataObject, ObjectSecurityGroup)
        End Get
        Set(value As ObjectSecurityGroup)
            MyBase.DataObject = value
            If value IsNot Nothing Then
                With value
                    '!This requires that the ObjectSecurityGroup data row map be created !
                    .DataRowMapReset()
                    .DataRowMapAdd("ObjectSecurityGroupId", "ID")
                    .DataRowMapAdd("ConcurTimeStamp", "Concur Time Stamp")
                End With
            End If
        End Set
    End Property
#End Region

#Region "FrmBase Overrides"
    ''' <summary>
    ''' Saves AutoRefreshOnFilterChanged, clears it, then restores it, so anything placed between
    ''' the two assignments runs with auto refresh off.
    ''' </summary>
    Public Sub LoadListControls()
        Dim autoRefresh = AutoRefreshOnFilterChanged

        AutoRefreshOnFilterChanged = False
        AutoRefreshOnFilterChanged = autoRefresh
    End Sub
#End Region

#Region "RefreshData"
    ''' <summary>
    ''' Builds the filter for every grid refresh. When deleted rows are shown, it keeps rows whose
    ''' DeletedDate is at or after the control's DeletedDate. When ExcludeSecurityGroupId is set,
    ''' that id is left out; e.g. 7 gives Id &lt;&gt; 7.
    ''' </summary>
    Private Sub ObjectSecurityGroupListControl_FetchGridArguments(sender As Object, gridRefreshArgs As GridRefreshArguments) Handles MyBase.FetchGridArguments
        Dim filterArgs = New ObjectSecurityGroup.FilterArguments()
        With filterArgs
            If Not HideDeleted Then .DeletedDate(">=") = DeletedDate
            If ExcludeSecurityGroupId <> 0 Then .Id("<>") = ExcludeSecurityGroupId
        End With

        gridRefreshArgs.FilterArgs = filterArgs
    End Sub

    ''' <summary>
    ''' Does nothing while HandleGridSave is writing rows, so a refresh cannot replace the data
    ''' mid-save. Columns are cleared only when no saved layout is loaded, so the base refresh can
    ''' rebuild them from the new data. Errors are shown rather than thrown.
    ''' </summary>
    Public Overrides Sub RefreshData()
        If Me.GridUpdateInProgress Then
            Exit Sub
        End If

        Try
            If GridView IsNot Nothing AndAlso Not CustomLayoutLoaded Then
                GridView.Columns.Clear()
            End If

            MyBase.RefreshData()

        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub
#End Region

#Region "SaveChanges"
    ''' <summary>
    ''' Returns True when all pending rows saved or nothing needed saving, and False after the first
    ''' failure.
    ''' </summary>
    Public Function SaveChanges() As Boolean
        Return HandleGridSave()
    End Function
#End Region

#Region "Edit Record"
    ''' <summary>
    ''' A KeyValues of Nothing means a new record, so the edit form opens with id 0 and an empty
    ''' default-value list. Otherwise the key is the first item of a list or the value itself. An
    ''' open, undisposed edit form for that id is restored and brought forward instead of opening a
    ''' second one.
    ''' </summary>
    Public Overrides Sub EditRecordShow(sender As Object, e As EditRecordShowArguments)
        Try
            Dim id As Integer

            Dim objForm As ObjectSecurityGroupEdit
            Dim currentForm As Form
            Dim newDefaultValues = New List(Of DefaultValue)

            If e.KeyValues Is Nothing Then
                objForm = New ObjectSecurityGroupEdit(Me.mSysArgs)
                objForm.SourceGridView = Me.GridView
                objForm.OpenForm(id, newDefaultValues)

                objForm.UIHasErrors()
            Else
                If TypeOf e.KeyValues Is System.Collections.IList Then
                    id = CType(CType(e.KeyValues, System.Collections.IList)(0), Integer)
                Else
                    id = CInt(e.KeyValues)
                End If

                'First Check that this item is not already being edited
                For Each currentForm In System.Windows.Forms.Application.OpenForms
                    If currentForm.Name = "ObjectSecurityGroupEdit" AndAlso Not currentForm.IsDisposed Then
                        objForm = CType(currentForm, ObjectSecurityGroupEdit)

                        ' Forms are matched by id only. The form's SourceGridView is reattached so
                        ' its saves update this grid.
                        If CInt(objForm.Id) = id Then
                            'Make sure the grid view is always updated
                            With objForm
                                .SourceGridView = Me.GridView

                                If .WindowState = FormWindowState.Minimized Then
                                    .WindowState = FormWindowState.Normal
                                End If

                                .Visible = True
                                .BringToFront()
                            End With
                            Exit Sub
                        End If
                    End If
                Next

                'If not already being edited, then create a new edit form and show it

                objForm = New ObjectSecurityGroupEdit(Me.mSysArgs)
                objForm.SourceGridView = Me.GridView
                objForm.OpenForm(id, newDefaultValues)
            End If

        Catch ex As Exception
            mSysArgs.ShowErr(Me, Me.GetType().Name & " ." & System.Reflection.MethodInfo.GetCurrentMethod().Name, ex)
        End Try
    End Sub
#End Region

#Region "Delete records "
    ''' <summary>
    ''' Confirms with the user, then runs DeleteRecordOK on each id that still exists before
    ''' anything is deleted. A failure or a declined warning therefore stops the whole batch with
    ''' nothing removed. The bulk delete is permanent only when AllowEnforcedDelete is set and
    ''' deleted rows are shown, which matches the "PERMANENTLY" wording in the prompt.
    ''' </summary>
    Public Overrides Sub DeleteRecordShow(sender As Object, e As DeleteRecordShowArguments)
        Dim result As IMethodResult
        Dim recordIdList As List(Of Object)
        Dim msg As String
        Dim title As String

        title = "Delete Object Security Group Record"

        ' A multi-row selection arrives as a list, and an empty one stops with a message. A single
        ' key is wrapped in a list so the rest of the method handles one shape.
        If TypeOf e.KeyValues Is System.Collections.IList Then
            recordIdList = CType(e.KeyValues, System.Collections.Generic.List(Of Object))

            If recordIdList.Count = 0 Then
                MessageBoxShow("No records have been selected", "Delete Object Security Group record(s)", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
        Else
            recordIdList = New List(Of Object)
            recordIdList.Add(e.KeyValues)
        End If

        msg = ""
        If AllowEnforcedDelete AndAlso Not Me.HideDeleted Then
            msg = "Do you want to PERMANENTLY "
        End If

        ' Button2 is No, so pressing Enter cancels the delete.
        If MessageBoxShow(msg & "Delete the " & recordIdList.Count.ToString() & " selected Object Security Group record(s)?",
                    "Delete Object Security Group Records",
                    MessageBoxButtons.YesNo,
                    MessageBoxIcon.Question,
                    MessageBoxDefaultButton.Button2) = System.Windows.Forms.DialogResult.No Then

            Exit Sub

        End If

        Dim pk As Object

        For Each pk In recordIdList
            ' Ids that no longer exist skip this check but stay in recordIdList and are still
            ' passed to DeleteRecordsByIds.
            If Me.BusinessObject.RecordExists(pk) Then
                result = BusinessObject.DeleteRecordOK(pk)

                Select Case result.Result
                    Case IMethodResult.MethodResultStatus.Success
                        'OK
                    Case IMethodResult.MethodResultStatus.Warning
                        ' A warning that carries an error message acts as a block: it is shown and
                        ' the delete stops. A warning with only a warning message lets the user
                        ' choose whether to continue.
                        If Len(result.ErrorMessage) > 0 Then
                            MessageBoxShow(result.ErrorMessage, title, MessageBoxButtons.OK, MessageBoxIcon.Information)
                            Exit Sub
                        ElseIf MessageBoxShow("Warning: " & ControlChars.NewLine &
                                        result.WarningMessage & ControlChars.NewLine & "Continue ?", "Remove Object Security Group Record", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.No Then
                            Exit Sub
                        End If
                    Case Else
                        mSysArgs.ShowErr(Me, result)
                        Exit Sub
                End Select

            End If
        Next


        Try
            ' Notifications raised during the delete are held in the cache. On failure they are
            ' dropped, so listeners never hear of a delete that did not happen.
            objObjectEvents.CacheStart()

            result = Me.BusinessObject.DeleteRecordsByIds(recordIdList.ToArray(), False, True, (AllowEnforcedDelete And Not HideDeleted))

            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                objObjectEvents.CacheDrop()
                mSysArgs.ShowErr(Me, result)
            Else
                ' The Delete notification carries the full id list. This control's own
                ' evtObjectChanged handler also removes those rows from the grid when it receives
                ' them.
                mSysArgs.ObjectEvents.ObjectChanged(Me.BusinessObject.GetType().Name, IObjectEvents.zalbeRexAction.Delete, recordIdList)

                ' Pauses the thread for one second between raising the notification and committing
                ' the cache.
                Threading.Thread.Sleep(1000)

                objObjectEvents.CacheCommit()

                ' When deleted rows are hidden, the DeletedDate filter moves to the server's
                ' current date.
                If UsesDeletedDate And Me.HideDeleted Then
                    DeletedDate = mSysArgs.GetServerDate()
                End If
            End If
        Catch ex As Exception
            objObjectEvents.CacheDrop()
            mSysArgs.ShowErr(Me, Me.GetType().Name & " ." & System.Reflection.MethodInfo.GetCurrentMethod().Name, ex)
        End Try
    End Sub
#End Region

#Region "Grid Validation and Save"
    ''' <summary>
    ''' New grid rows get the business object's defaults. When a parent key column is named, it is
    ''' set to -1.
    ''' </summary>
    Private Sub ObjectSecurityGroupListControl_InitNewRow(sender As Object, e As DevExpress.XtraGrid.Views.Grid.InitNewRowEventArgs) Handles MyBase.InitNewRow
        Try
            Dim row As DataRow

            row = CType(sender, DevExpress.XtraGrid.Views.Base.ColumnView).GetDataRow(e.RowHandle)

            BusinessObject.InitDataRow(row)

            If Len(ParentKeyColumnName) > 0 Then
                row.Item(ParentKeyColumnName) = -1
            End If
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Validates one row by loading it into the shared BusinessObject, running its record rules,
    ''' and checking uniqueness against the grid's own data source, with the database uniqueness
    ''' check switched off. Errors on visible mapped columns become column warnings; all others are
    ''' joined into the row's error text, one per line. The result goes into e.Valid, which
    ''' HandleGridSave also reads.
    ''' </summary>
    Public Overrides Sub OnValidateGridRow(view As DevExpress.XtraGrid.Views.Grid.GridView, row As DataRow, e As DevExpress.XtraGrid.Views.Base.ValidateRowEventArgs)
        Dim result As IMethodResult
        Dim validationMessages As List(Of IValidateRecordResult)
        Dim message As String
        Dim fieldName As String

        Try
            '1. Pass the row values into the BusinessObject 
            '2. Ask the BusinessObject to validate the row values
            '3. If there are any validation errors then cancel the save and show the error

            BusinessObject.SkipDbUniquesness = True

            view.ClearColumnErrors()
            row.ClearErrors()

            ' If the row cannot be loaded, its error is reported and no rule checks run.
            result = BusinessObject.OpenDataRow(row)

            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                e.Valid = False
                e.ErrorText = result.ErrorMessage
                Exit Sub
            End If

            validationMessages = BusinessObject.ValidateRecord()

            ' A duplicate is reported on ObjectSecurityGroupId, which the map turns into the "ID"
            ' column. If that column is hidden, the message goes into the common text instead.
            If Not BusinessObject.FetchListTestUnique(GridDatasource, row) Then
                validationMessages.Add(New ValidateRecordResult("ObjectSecurityGroupId", "Record already exists."))
            End If

            If validationMessages.Count > 0 Then
                e.Valid = False

                message = ""
                For Each r As ValidateRecordResult In validationMessages
                    fieldName = BusinessObject.GetDataRowMapFieldName(r.FieldName)

                    If view.Columns(fieldName) IsNot Nothing Then
                        If view.Columns(fieldName).VisibleIndex < 0 Then
                            'Error message related to field that is not visible. Report useing the common error message
                            message = message & r.ErrorMessage & ControlChars.NewLine
                        Else
                            view.SetColumnError(view.Columns(fieldName), r.ErrorMessage, DevExpress.XtraEditors.DXErrorProvider.ErrorType.Warning)
                        End If
                    Else
                        'Error message related to field that is not visible. Report useing the common error message
                        message = message & r.ErrorMessage & ControlChars.NewLine
                    End If
                Next

                e.ErrorText = message
                row.RowError = message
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
    ''' Saves added and modified rows one at a time, in table order, with GridUpdateInProgress set
    ''' so RefreshData and the change handler stand aside. Each row is reloaded, revalidated and
    ''' saved. The first failure drops the cached notifications and returns False, but rows saved
    ''' before it stay written and accepted. Deleted rows are skipped, and an empty table returns
    ''' True.
    ''' </summary>
    Public Overrides Function HandleGridSave() As Boolean
        'Returns TRUE is save is complete and we can free the dataset
        Dim result As IMethodResult
        Dim table As DataTable = Nothing

        Try
            GridUpdateInProgress = True

            'Get the dataset changes and save them
            'Where a new record has been added locally, the local copy is updated with the record ID value returned for a successful save
            Select Case Grid.DataSource.GetType().Name
                Case "DataTable"
                    table = CType(Grid.DataSource, DataTable)


                Case "DataView"
                    'Convert from dataview to datatable
                    table = CType(Grid.DataSource, DataView).Table

                Case Else
                    mSysArgs.ShowErr(Me, "Grid Datasource is not able to be saved! (non Datatable)")
                    Return False
            End Select

            If table IsNot Nothing AndAlso table.Rows.Count > 0 Then
                'Not using a transaction for this save, but need to associate all notifications
                'with a block so that only one message is sent following processing
                objObjectEvents.CacheStart()

                For Each row As DataRow In table.Rows
                    Select Case row.RowState
                        Case DataRowState.Added, DataRowState.Modified
                            'OK
                        Case DataRowState.Deleted
                            'Handled by SP
                            Continue For
                        Case Else
                            'This will not happen - Ignore for now
                            Continue For
                    End Select

                    result = BusinessObject.OpenDataRow(row)

                    If result.Result <> IMethodResult.MethodResultStatus.Success Then
                        objObjectEvents.CacheDrop()
                        mSysArgs.ShowErr(Me, result)
                        Return False
                    End If

                    ' The row handle argument is 0 for every row; only e.Valid and e.ErrorText are
                    ' read after validation.
                    Dim e As New DevExpress.XtraGrid.Views.Base.ValidateRowEventArgs(0, row)
                    OnValidateGridRow(gvList, row, e)
                    If Not e.Valid Then
                        objObjectEvents.CacheDrop()
                        If Len(e.ErrorText) > 0 Then
                            mSysArgs.ShowErr(Me, e.ErrorText)
                        End If
                        Return False
                    End If

                    result = Me.BusinessObject.SaveRecord()

                    Select Case result.Result
                        Case IMethodResult.MethodResultStatus.Success
                            'Copy the ID value into the source datatable
                            If row.Item(0).Equals(BusinessObject.ID) = False Then
                                row.Item(0) = BusinessObject.ID
                            End If
                            If row.Item("Concur Time Stamp").Equals(BusinessObject.ConcurTimeStamp) = False Then
                                row.Item("Concur Time Stamp") = BusinessObject.ConcurTimeStamp
                            End If
                            row.AcceptChanges()

                        Case Else
                            'Cancel entire save changes and report error
                            objObjectEvents.CacheDrop()
                            mSysArgs.ShowErr(Me, result)
                            Return False
                    End Select
                Next

                'At this point the grid is saved
                table.AcceptChanges()

                ' The notifications gathered during the save are released only after every row has
                ' succeeded.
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

    ''' <summary>
    ''' Shapes the columns after each refresh unless a saved layout is loaded. It hides the first
    ''' column and the concurrency stamp, shows Deleted Date only when deleted rows are shown, and
    ''' makes visible columns editable on editable grids. It then moves focus off a hidden column,
    ''' aligns and best-fits the columns, and applies the stored layout. EndUpdate sits in Finally
    ''' so redrawing resumes even after an error.
    ''' </summary>
    Private Sub ObjectSecurityGroupListControl_AfterRefreshData(sender As Object) Handles Me.AfterRefreshData
        If GridView Is Nothing OrElse CustomLayoutLoaded Then
            Exit Sub
        End If

        With GridView
            Try
                .BeginUpdate()

                If .Columns.Count > 0 Then
                    .Columns(0).Visible = False

                    'Special case, hide Concurrency column
                    .Columns("Concur Time Stamp").Visible = False
                    .Columns("Deleted Date").Visible = Not HideDeleted

                    ' On an editable grid, every visible column is made editable.
                    If GridEditable Then
                        For Each col As DevExpress.XtraGrid.Columns.GridColumn In .Columns
                            If col.Visible Then
                                Dim fieldName = col.FieldName
                                col.OptionsColumn.AllowEdit = True
                            End If
                        Next
                    End If

                    'Ensures that a column is selected when pressing Enter key
                    Dim tempString = ParentKeyColumnName

                    'Reset VisibleIndexes starting at zero
                    VisibleColumnIndexesReset()

                    ' Focus moves to the first visible column that allows focus.
                    If .FocusedColumn IsNot Nothing AndAlso .FocusedColumn.VisibleIndex < 0 Then
                        'Cannot focus a column that is hidden
                        For Each gCol As DevExpress.XtraGrid.Columns.GridColumn In .VisibleColumns
                            If gCol.OptionsColumn.AllowFocus Then
                                .FocusedColumn = gCol
                                Exit For
                            End If
                        Next
                    End If

                    UIHelper.XtraGridViewSetAllGridColumnAlignsByDataType(GridView)
                    .OptionsView.ColumnAutoWidth = False
                    .BestFitColumns()

                    LoadGridLayout(mSysArgs)

                End If

            Catch ex As Exception
                mSysArgs.ShowErr(Me, Me.GetType().Name & " ." & System.Reflection.MethodInfo.GetCurrentMethod().Name, ex)
            Finally
                .EndUpdate()
            End Try
        End With
    End Sub
#End Region

#Region "objObjectEvents"
    ''' <summary>
    ''' Reacts to ObjectSecurityGroup changes from anywhere in the application, and ignores them
    ''' while this control is disposed or saving. Add and Update refresh only read-only grids, so
    ''' unsaved in-grid edits are not overwritten.
    ''' </summary>
    Private Sub objObjectEvents_evtObjectChanged(ByVal ObjectType As String, ByVal Action As IObjectEvents.zalbeRexAction, ByVal Values As Object) Handles objObjectEvents.evtObjectChanged
        Try
            If Me.IsDisposed Then Exit Sub
            If Me.GridUpdateInProgress Then Exit Sub

            Select Case ObjectType
                Case "ObjectSecurityGroup"
                    Select Case Action
                        Case IObjectEvents.zalbeRexAction.Update, IObjectEvents.zalbeRexAction.Add
                            If Me.GridEditable Then Exit Sub
                            CheckForChangesAndRefreshData(Values, "")
                        Case IObjectEvents.zalbeRexAction.Delete
                            With gvList
                                ' After the deleted rows are removed, the selection stays at the
                                ' same position, clamped to the last row. For example, with focus
                                ' on row 5 of 6, deleting that row leaves 5 rows, so row 4 is
                                ' selected.
                                Dim rowHandle = .FocusedRowHandle

                                Me.BaseRowRemoveById(Values, "")

                                If rowHandle > .RowCount - 1 Then
                                    rowHandle = .RowCount - 1
                                End If
                                .SelectRow(rowHandle)
                            End With
                        Case IObjectEvents.zalbeRexAction.Refresh
                            CheckForChangesAndRefreshData()
                        Case Else
                            'No other actions required
                    End Select

            End Select

        Catch ex As Exception
            mSysArgs.ShowErr(Me, Me.GetType().Name & " ." & System.Reflection.MethodInfo.GetCurrentMethod().Name, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Receives the group picked in the select-mode list opened by the copy button. The copy source
    ''' is whichever row is selected here when the message arrives.
    ''' </summary>
    Private Sub objObjectEvents_evtSendMessage(ByVal MessageId As Long, ByVal Message As Object) Handles objObjectEvents.evtSendMessage
        Try
            If MessageId = CopyDestinationSecurityGroupMessageId Then
                Dim destinationSecurityGroupId As Integer = CInt(Message)
                CopyItemsToAnotherGroup(CInt(GetSelectedKeyValue()), destinationSecurityGroupId)
            End If
        Catch ex As Exception
            mSysArgs.ShowErr(Me, Me.GetType().Name & " ." & System.Reflection.MethodInfo.GetCurrentMethod().Name, ex)
        End Try
    End Sub
#End Region

#Region "Print Grid"
    Private Function GetReportCriteria() As String
        Return ""
    End Function

    Public Overrides Sub PrintGrid(ByVal previewFirst As Boolean)
        Dim args = New BeforeGridPrintEventArguments()

        Try

            args.Title = "Object Security Group List"
            args.SubTitle = ""
            args.Criteria = GetReportCriteria()
            args.UserName = mSysArgs.AppUserName()
            args.FooterText = ""
            ' Landscape is used when the grid has more than four columns, hidden ones included;
            ' e.g. 5 columns print in landscape.
            args.Landscape = (GridView.Columns.Count > 4)

            BasePrintGrid(previewFirst, args)
        Catch ex As Exception
            mSysArgs.ShowErr(Me, Me.GetType().Name & " ." & System.Reflection.MethodInfo.GetCurrentMethod().Name, ex)
        End Try
    End Sub
#End Region

#Region "Re Activate Deleted"
    ''' <summary>
    ''' Reactivates a single id, or each id in a list. The grid is not refreshed here.
    ''' </summary>
    Private Sub ObjectSecurityGroupListControl_ReactivateDeleted(ByVal value As Object) Handles MyBase.ReactivateDeleted
        Try
            With Me.BusinessObject
                If TypeOf value Is System.Collections.IList Then
                    Dim id As Object
                    For Each id In CType(value, System.Collections.Generic.List(Of Object))
                        .ReActivateRecord(CInt(id))
                    Next
                Else
                    .ReActivateRecord(CInt(value))
                End If
            End With

        Catch ex As Exception
            mSysArgs.ShowErr(Me, Me.GetType().Name & " ." & System.Reflection.MethodInfo.GetCurrentMethod().Name, ex)
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' A change to DeletedDate reloads the grid only when AutoRefreshOnFilterChanged is set.
    ''' </summary>
    Private Sub ObjectSecurityGroupListControl_DeletedDateChanged(value As Date) Handles MyBase.DeletedDateChanged
        Try
            If Me.AutoRefreshOnFilterChanged Then
                Me.RefreshData()
            End If
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

#Region "Copy Items To Another Group"
    ''' <summary>
    ''' Opens a second list in select mode with the current group excluded, so the group cannot be
    ''' picked as its own destination. A fresh message id is requested on each click, and the answer
    ''' arrives in evtSendMessage.
    ''' </summary>
    Private Sub BtnCopyItemsToAnotherGroup_Click(sender As Object, e As EventArgs) Handles BtnCopyItemsToAnotherGroup.Click
        Try
            Dim listForm As New ObjectSecurityGroupList(mSysArgs) With {.Mode = Application.ListFormMode.SelectMode}
            CopyDestinationSecurityGroupMessageId = objObjectEvents.RequestMessageID()
            listForm.SelectMessageId = CopyDestinationSecurityGroupMessageId
            listForm.ObjectSecurityGroupListControl1.ExcludeSecurityGroupId = CInt(GetSelectedKeyValue())
            listForm.OpenForm()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    ''' <summary>
    ''' The copy button appears only on lists not opened to pick a destination. It is disabled when
    ''' no row is focused, which shows as a rowHandle of Integer.MinValue.
    ''' </summary>
    Private Sub ObjectSecurityGroupListControl_RecordChanged(sender As Object, rowHandle As Integer, previousRowHandle As Integer, keyValue As Object) Handles Me.RecordChanged
        BtnCopyItemsToAnotherGroup.Visible = (ExcludeSecurityGroupId = 0)
        BtnCopyItemsToAnotherGroup.Enabled = Not (rowHandle = Integer.MinValue)
    End Sub

    ''' <summary>
    ''' The copy runs on a new ObjectSecurityGroup rather than the shared BusinessObject. On failure
    ''' its error message is shown and the grid is not refreshed.
    ''' </summary>
    Private Sub CopyItemsToAnotherGroup(sourceSecurityGroupId As Integer, destinationSecurityGroupId As Integer)
        Dim errorMessage As String = String.Empty
        Dim securityGroup As New ObjectSecurityGroup(mSysArgs)

        If Not securityGroup.CopyItemsToAnotherGroup(sourceSecurityGroupId, destinationSecurityGroupId, errorMessage) Then
            mSysArgs.ShowErr(Me, errorMessage)
            Exit Sub
        End If

        RefreshData()
    End Sub
#End Region

End Class
