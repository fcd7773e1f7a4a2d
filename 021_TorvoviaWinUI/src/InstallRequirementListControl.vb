' Shows InstallRequirement records in an editable or read-only DevExpress grid built on
' BaseListControl, and handles opening edit forms, deleting, reactivating, saving edited rows and
' printing. Init stores the business object and system arguments, then InitCommon subscribes to
' the shared ObjectEvents source and can trigger the first RefreshData. After each refresh,
' AfterRefreshData hides and formats columns and recomputes each row's Status through
' UpdateStatus. Deletes and grid saves bracket their work with CacheStart and then either
' CacheDrop or a commit on that event source. GridUpdateInProgress is set during HandleGridSave,
' and while it is set both RefreshData and the object-change handler return at once.
Imports System.ComponentModel
Imports System.Windows.Forms
Imports Torvovia.Core
Imports Torvovia.Interfaces

Partial Public Class InstallRequirementListControl
    Inherits BaseListControl

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Checks the object and its SysArgs before assigning anything. BusinessObject is set before
    ''' InitCommon, so InitCommon sees it is present, does not create its own InstallRequirement,
    ''' and the caller's instance gets the row mappings from the property setter.
    ''' </summary>
    Public Overloads Sub Init(ByVal newBusinessObject As InstallRequirement)
        If newBusinessObject Is Nothing Then
            Throw New ArgumentNullException("businessObject")
        End If
        If newBusinessObject.SysArgs Is Nothing Then
            Throw New NullReferenceException("SysArgs property of business object is not set")
        End If
        Me.BusinessObject = newBusinessObject
        Me.InitCommon(newBusinessObject.SysArgs)
    End Sub

    ''' <summary>
    ''' Stores the arguments and the ObjectEvents source whose evtObjectChanged and evtSendMessage
    ''' events are handled further down. This happens before any refresh, so change notifications
    ''' are already wired when data first loads.
    ''' </summary>
    Protected Overrides Sub InitCommon(ByVal sysArgs As ISystemArguments)
        Me.mSysArgs = sysArgs
        Me.objObjectEvents = mSysArgs.ObjectEvents
        If Me.BusinessObject Is Nothing Then
            Me.BusinessObject = New InstallRequirement(sysArgs)
        End If
        ' Only users flagged IsTorvoviaUser get permanent delete.
        Me.AllowEnforcedDelete = sysArgs.CoreApp.CurrentAppUser.IsTorvoviaUser
        LoadListControls()
        ' When auto loading is off, the grid stays empty until RefreshData is called from outside.
        If EnableAutoDataLoading Then
            ' Set the datatable to fill
            RefreshData()
        End If
    End Sub

    ''' <summary>
    ''' Backed by the base DataObject, so the getter returns Nothing if DataObject holds some other
    ''' type. The setter maps InstallRequirementID to the grid column "ID" and ConcurTimeStamp to
    ''' "Concur Time Stamp". OnValidateGridRow resolves column names through this map, and
    ''' HandleGridSave writes to "Concur Time Stamp" by name.
    ''' </summary>
    <Browsable(False)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property BusinessObject() As InstallRequirement
        Get
            Return TryCast(MyBase.DataObject, InstallRequirement)
        End Get
        Set(ByVal Value As InstallRequirement)
            MyBase.DataObject = Value
            If Value IsNot Nothing Then
                With Value
                    .DataRowMapReset()
                    .DataRowMapAdd("InstallRequirementID", "ID")
                    .DataRowMapAdd("ConcurTimeStamp", "Concur Time Stamp")
                End With
            End If
        End Set
    End Property



    ''' <summary>
    ''' AutoRefreshOnFilterChanged is saved, cleared and then set back, so on return it has the same
    ''' value it had on entry.
    ''' </summary>
    Public Sub LoadListControls()
        'First call to this property may cause refresh of list data
        'so turn autorefresh off, restore original auto refresh value
        Dim originalAutorefreshOnFilterChanged As Boolean = AutoRefreshOnFilterChanged
        AutoRefreshOnFilterChanged = False
        AutoRefreshOnFilterChanged = originalAutorefreshOnFilterChanged
    End Sub

    ''' <summary>
    ''' Runs when the base control asks for filter arguments. A deleted-date lower bound is added
    ''' only when deleted records are shown, so they are limited to those deleted on or after
    ''' DeletedDate. When deleted records are hidden, this handler adds no deleted-date filter.
    ''' </summary>
    Private Sub InstallRequirementListControl_FetchGridArguments(sender As Object, gridRefreshArgs As GridRefreshArguments) Handles Me.FetchGridArguments
        'apply filters to filterargs here
        Dim filterArgs As New InstallRequirement.FilterArguments
        With filterArgs
            If Not Me.HideDeleted Then
                .DeletedDate(">=") = Me.DeletedDate
            End If
        End With
        gridRefreshArgs.FilterArgs = filterArgs
    End Sub

    ''' <summary>
    ''' Returns at once during a grid save, so a reload cannot replace rows that HandleGridSave is
    ''' still going through.
    ''' </summary>
    Public Overrides Sub RefreshData()
        If GridUpdateInProgress Then Exit Sub
        Try
            If GridView IsNot Nothing Then
                ' Without a custom layout, the columns are cleared so the base refresh rebuilds
                ' them from the new data. AfterRefreshData then hides and formats them again. With
                ' a custom layout, the existing columns are kept.
                If Not CustomLayoutLoaded Then
                    GridView.Columns.Clear()
                End If
            End If
            MyBase.RefreshData()
        Catch ex As Exception
            ' Errors are shown to the user rather than passed to the caller.
            Me.mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns HandleGridSave's result: True when nothing needed saving or every row saved, False
    ''' on the first failure.
    ''' </summary>
    Public Function SaveChanges() As Boolean
        Return Me.HandleGridSave
    End Function

    ''' <summary>
    ''' A Nothing key opens a blank InstallRequirementEdit with record id 0 and an empty default
    ''' list. A key opens that record, or brings forward an edit form that is already open for the
    ''' same id.
    ''' </summary>
    Public Overrides Sub EditRecordShow(sender As Object, e As EditRecordShowArguments)
        Dim frm As Form
        Dim dtl As InstallRequirementEdit
        Dim recId As Integer = 0
        Dim defaultValues As List(Of DefaultValue)
        Try
            ' Set any default values in a structured list of values
            defaultValues = New List(Of DefaultValue)
            'Testing if Keyvalues is nothing allows for new entry or edit functions depending if there is record selected
            'If not prevents need to override the edit button to perform checks.
            If e.KeyValues Is Nothing Then
                dtl = New InstallRequirementEdit(Me.mSysArgs)
                ' Specify the grid end of the link
                dtl.SourceGridView = Me.GridView
                dtl.OpenForm(recId, defaultValues)

                dtl.UIHasErrors()

                Exit Sub
            Else
                ' Only the first key of a list is used, e.g. keys {7, 9} open record 7 only.
                If TypeOf e.KeyValues Is IList Then
                    recId = CInt(CType(e.KeyValues, IList)(0))
                Else
                    recId = CInt(e.KeyValues)
                End If
                ' Check for form already being open before opening a new one
                For Each frm In System.Windows.Forms.Application.OpenForms
                    If frm.Name = "InstallRequirementEdit" AndAlso frm.IsDisposed = False Then
                        dtl = CType(frm, InstallRequirementEdit)
                        If CInt(dtl.Id) = recId Then
                            ' Specify the grid end of the link
                            dtl.SourceGridView = Me.GridView
                            If dtl.WindowState = FormWindowState.Minimized Then dtl.WindowState = FormWindowState.Normal
                            dtl.Visible = True
                            dtl.BringToFront()
                            Exit Sub
                        End If
                    End If
                Next
                'Create a new
                dtl = New InstallRequirementEdit(Me.mSysArgs)
                dtl.SourceGridView = Me.GridView
                dtl.OpenForm(recId, defaultValues)
            End If
        Catch ex As Exception
            mSysArgs.ShowErr(Me, Me.GetType().Name & " ." & System.Reflection.MethodInfo.GetCurrentMethod().Name, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Confirms the delete, checks every existing record with DeleteRecordOK, then deletes all keys
    ''' in one DeleteRecordsByIds call. A list key is cast to List(Of Object), and an empty
    ''' selection only shows a message. A single key is wrapped into a one-item list.
    ''' </summary>
    Public Overrides Sub DeleteRecordShow(sender As Object, e As DeleteRecordShowArguments)
        Dim msgTitle As String = "Delete Install Requirement Record"
        Dim resultSt As IMethodResult
        Dim listId As New List(Of Object)
        Dim actionMsg As String = ""

        If TypeOf e.KeyValues Is IList Then
            listId = CType(e.KeyValues, List(Of Object))
            If listId.Count = 0 Then
                Me.MessageBoxShow("No records have been selected", "Delete Install Requirement record(s)", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
        Else
            listId.Add(e.KeyValues)

        End If

        ' "PERMANENTLY" is added only when enforced delete is allowed and deleted records are
        ' visible. The same condition is passed as the last argument of DeleteRecordsByIds below.
        If Me.AllowEnforcedDelete AndAlso Not Me.HideDeleted Then actionMsg = "Do you want to PERMANENTLY "

        ' Button2 makes No the default answer. For 3 selected rows the prompt reads "Delete the 3
        ' selected Install Requirement record(s)?".
        If MessageBoxShow(actionMsg & "Delete the " & listId.Count.ToString & " selected Install Requirement record(s)?", "Delete Install Requirement Records", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then Exit Sub
        ' Nothing is deleted during this loop. A Warning that carries an ErrorMessage, an
        ' unconfirmed warning or any non-success status stops the whole delete. Keys for which
        ' RecordExists is false skip the check but stay in listId.
        For Each recId In listId
            If Me.BusinessObject.RecordExists(recId) Then
                'Use this function to check related records and other warnings - before proceeding
                'Option to prevent update if warning is generated.
                resultSt = Me.BusinessObject.DeleteRecordOK(recId)
                Select Case resultSt.Result
                    Case IMethodResult.MethodResultStatus.Successful : 'Continue
                    Case IMethodResult.MethodResultStatus.Warning
                        If Len(resultSt.ErrorMessage) > 0 Then
                            MessageBoxShow(resultSt.ErrorMessage, msgTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
                            Exit Sub
                        Else
                            If MessageBoxShow("Warning: " & vbNewLine &
                                       resultSt.WarningMessage & vbNewLine &
                                       "Continue ?", "Remove Install Requirement Record",
                                       MessageBoxButtons.YesNo, MessageBoxIcon.Question
                                       ) = DialogResult.No Then Exit Sub
                        End If
                    Case Else
                        Me.mSysArgs.ShowErr(Me, resultSt)
                        Exit Sub
                End Select
            End If
        Next

        ' Every CacheStart is ended by CacheDrop on failure or an exception, or by CacheCommit
        ' after success, so the queued object changes are never left open.
        Try
            objObjectEvents.CacheStart()

            resultSt = Me.BusinessObject.DeleteRecordsByIds(listId.ToArray, False, True, Me.AllowEnforcedDelete And Not Me.HideDeleted)

            If resultSt.Result <> IMethodResult.MethodResultStatus.Successful Then
                objObjectEvents.CacheDrop()
                Me.mSysArgs.ShowErr(Me, resultSt)
                Exit Sub
            Else
                ' Announces the deletion with the full id list under the business object's type
                ' name, "InstallRequirement". The change handler below matches that name.
                Me.mSysArgs.ObjectEvents.ObjectChanged(Me.BusinessObject.GetType.Name, IObjectEvents.zalbeRexAction.del, listId)
                ' Blocks the calling thread for one second before the cached changes are
                ' committed.
                Threading.Thread.Sleep(1000)
                objObjectEvents.CacheCommit()
            End If

            ' With hidden deleted records, DeletedDate moves to the server's current date.
            If Me.UsesDeletedDate And Me.HideDeleted Then
                Me.DeletedDate = Me.mSysArgs.GetServerDate
            End If
        Catch ex As Exception
            ' Drop the cache of object changes.
            objObjectEvents.CacheDrop()
            ' Display an error message.
            Me.mSysArgs.ShowErr(Me, Me.GetType().Name & " ." & System.Reflection.MethodInfo.GetCurrentMethod().Name, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Fills a new grid row with the business object's defaults. When the grid has a parent key
    ''' column, that column is set to -1.
    ''' </summary>
    Private Sub InstallRequirementListControl_InitNewRow(sender As Object, e As DevExpress.XtraGrid.Views.Grid.InitNewRowEventArgs) Handles Me.InitNewRow
        Try
            Dim row As DataRow = DirectCast(sender, DevExpress.XtraGrid.Views.Base.ColumnView).GetDataRow(e.RowHandle)
            Me.BusinessObject.InitDataRow(row)
            If Len(ParentKeyColumnName) > 0 Then
                row(ParentKeyColumnName) = -1
            End If
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Validates a grid row in two passes. The business rules run with SkipDbUniquesness set, which
    ''' is left set afterwards. Uniqueness is then tested against the grid's own DataTable, so two
    ''' unsaved rows with the same key are caught before anything reaches the database.
    ''' </summary>
    Public Overrides Sub OnValidateGridRow(ByVal view As DevExpress.XtraGrid.Views.Grid.GridView, row As DataRow, ByVal e As DevExpress.XtraGrid.Views.Base.ValidateRowEventArgs)
        Dim result As IMethodResult
        Dim errorList As List(Of IValidateRecordResult)
        Dim errMsg As String
        Dim gridColName As String
        Try
            BusinessObject.SkipDbUniquesness = True
            view.ClearColumnErrors()
            row.ClearErrors()

            result = BusinessObject.OpenDataRow(row)
            'First check for required fields - but do not check uniqueness yet
            If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                e.Valid = False
                e.ErrorText = result.ErrorMessage
                Exit Sub
            End If
            errorList = BusinessObject.ValidateRecord
            'Check For uniqueness explicitly here
            If Not BusinessObject.FetchListTestUnique(CType(GridDatasource, DataTable), row) Then
                errorList.Add(New ValidateRecordResult("InstallRequirementID", "Record already exists."))
            End If
            If errorList.Count > 0 Then
                e.Valid = False
                errMsg = ""
                ' Field names are turned into grid column names. An error on a visible column is
                ' shown as a warning on that column. An error on a hidden or absent column goes
                ' into the row error text. For example, "InstallRequirementID" maps to "ID", and
                ' when that column is hidden (VisibleIndex -1) its message lands in ErrorText.
                For Each result_ As ValidateRecordResult In errorList
                    gridColName = BusinessObject.GetDataRowMapFieldName(result_.FieldName)
                    If view.Columns(gridColName) IsNot Nothing Then
                        If view.Columns(gridColName).VisibleIndex < 0 Then
                            errMsg &= result_.ErrorMessage & vbNewLine
                        Else
                            view.SetColumnError(view.Columns(gridColName), result_.ErrorMessage, DevExpress.XtraEditors.DXErrorProvider.ErrorType.Warning)
                        End If
                    Else
                        errMsg &= result_.ErrorMessage & vbNewLine
                    End If
                Next
                e.ErrorText = errMsg
                row.RowError = errMsg
            Else
                e.ErrorText = ""
                e.Valid = True
            End If
        Catch ex As Exception
            e.Valid = False
            Me.mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Saves only Added or Modified rows, one at a time, and stops at the first failure. Rows saved
    ''' before the failure keep their accepted changes, and the cache is dropped. A return inside
    ''' Try still runs Finally, so GridUpdateInProgress is always cleared.
    ''' </summary>
    Public Overrides Function HandleGridSave() As Boolean
        Dim result As IMethodResult
        Dim table As DataTable
        table = Nothing
        Try
            GridUpdateInProgress = True
            ' The data source is chosen by type name. Only a DataTable, or a DataView's underlying
            ' table, can be saved.
            Select Case Grid.DataSource.GetType().Name
                Case "DataTable"
                    table = CType(Grid.DataSource, DataTable)
                Case "DataView"
                    table = CType(Grid.DataSource, DataView).Table
                Case Else
                    Me.mSysArgs.ShowErr(Me, "Grid Datasource is not able to be saved! (non Datatable)")
                    Return False
            End Select
            ' Are there any records to save ?
            If table IsNot Nothing AndAlso table.Rows.Count > 0 Then
                objObjectEvents.CacheStart()
                For Each row As DataRow In table.Rows
                    Select Case row.RowState
                        Case DataRowState.Added, DataRowState.Modified
                            result = BusinessObject.OpenDataRow(row)
                            If result.Result <> IMethodResult.MethodResultStatus.Successful Then
                                objObjectEvents.CacheDrop()
                                mSysArgs.ShowErr(Me, result)
                                Return False
                            End If

                            ' The same validation used during grid editing runs here against
                            ' gvList, so a row edited but never validated in the grid is still
                            ' checked.
                            Dim args As New DevExpress.XtraGrid.Views.Base.ValidateRowEventArgs(0, row)
                            OnValidateGridRow(Me.gvList, row, args)
                            If Not args.Valid Then
                                objObjectEvents.CacheDrop()
                                If Len(args.ErrorText) > 0 Then mSysArgs.ShowErr(Me, args.ErrorText)
                                Return False
                            End If
                            result = BusinessObject.SaveRecord()
                            Select Case result.Result
                                Case IMethodResult.MethodResultStatus.Successful
                                    ' Copies the database-assigned ID into column 0 and the new
                                    ' timestamp into "Concur Time Stamp". For example, an added
                                    ' row gets its real ID before AcceptChanges marks it
                                    ' unchanged.
                                    If Not row.Item(0).Equals(BusinessObject.ID) Then
                                        row.Item(0) = BusinessObject.ID
                                    End If
                                    If Not row.Item("Concur Time Stamp").Equals(BusinessObject.ConcurTimeStamp) Then
                                        row.Item("Concur Time Stamp") = BusinessObject.ConcurTimeStamp
                                    End If
                                    row.AcceptChanges()
                                Case Else
                                    objObjectEvents.CacheDrop()
                                    mSysArgs.ShowErr(Me, result)
                                    Return False
                            End Select
                    End Select
                Next
                table.AcceptChanges()
                ' After a save, type-level commit is used, while the delete path uses CacheCommit.
                objObjectEvents.CacheObjectTypeCommit()
            End If
            Return True
        Catch ex As Exception
            objObjectEvents.CacheDrop()
            Me.mSysArgs.ShowErr(Me, ex)
            Return False
        Finally
            GridUpdateInProgress = False
        End Try
    End Function

    ''' <summary>
    ''' Formats the rebuilt columns after each refresh unless a custom layout is loaded. BeginUpdate
    ''' is paired with EndUpdate in Finally, so the view is released even when formatting throws.
    ''' </summary>
    Private Sub InstallRequirementListControl_AfterRefreshData(sender As Object) Handles Me.AfterRefreshData
        If GridView Is Nothing OrElse CustomLayoutLoaded Then Exit Sub
        Try
            Dim gvInstallRequirement As DevExpress.XtraGrid.Views.Grid.GridView = GridView
            gvInstallRequirement.BeginUpdate()

            Dim hiddenColumnNames As New List(Of String)
            hiddenColumnNames.Add("Navigation")
            hiddenColumnNames.Add("InstallRequirementSQLCheck")
            If gvInstallRequirement.Columns.Count > 0 Then
                ' Column 0 is hidden whatever its field name is. "Deleted Date" is hidden only
                ' while deleted records are hidden.
                hiddenColumnNames.Add(gvInstallRequirement.Columns(0).FieldName) ' Hide first column which is has ID
                If Me.HideDeleted Then hiddenColumnNames.Add("Deleted Date")
                hiddenColumnNames.Add("Concur Time Stamp")
                For Each hiddenColumnName In hiddenColumnNames
                    UIHelper.DevExpressGrid.HideGridColumn(GridView, hiddenColumnName)
                Next
                'Format visible columns
                Dim foreignKeyDisabled As String

                ' In an editable grid, visible columns are made editable here.
                If Me.GridEditable Then
                    For Each column As DevExpress.XtraGrid.Columns.GridColumn In gvInstallRequirement.Columns
                        If column.Visible Then
                            foreignKeyDisabled = column.FieldName
                            column.OptionsColumn.AllowEdit = True
                        End If
                        column = Nothing
                    Next
                End If

                Dim parentGridKey As String = ParentKeyColumnName
                ' "Name" cells show as hyperlinks, which gridList_Click turns into navigation.
                ' "Status" shows as a checkbox for the True or False values that UpdateStatus
                ' writes.
                GridView.Columns("Name").ColumnEdit = New DevExpress.XtraEditors.Repository.RepositoryItemHyperLinkEdit()
                Dim RepositoryCheckEdit = New DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit()
                RepositoryCheckEdit.ValueChecked = True
                RepositoryCheckEdit.ValueUnchecked = False
                GridView.Columns("Status").ColumnEdit = RepositoryCheckEdit
                VisibleColumnIndexesReset()

                ' If the focused column has just been hidden, focus moves to the first visible
                ' column that accepts focus.
                If gvInstallRequirement.FocusedColumn IsNot Nothing Then
                    If gvInstallRequirement.FocusedColumn.VisibleIndex < 0 Then
                        For Each vCol As DevExpress.XtraGrid.Columns.GridColumn In gvInstallRequirement.VisibleColumns
                            If vCol.OptionsColumn.AllowFocus Then
                                'column defaults to invisible and not allowed to focus
                                'after visible true set AllowFocus True
                                gvInstallRequirement.FocusedColumn = vCol
                                Exit For
                            End If
                        Next
                    End If
                End If
                UIHelper.XtraGridViewSetAllGridColumnAlignsByDataType(Me.GridView)
                gvInstallRequirement.OptionsView.ColumnAutoWidth = False
                gvInstallRequirement.BestFitColumns()
                ' The saved layout is applied after the default formatting. Statuses are then
                ' recomputed for the rows now in the grid.
                LoadGridLayout(Me.mSysArgs)
                Me.UpdateStatus()
            End If
            gvInstallRequirement = Nothing
        Catch ex As Exception
            Me.mSysArgs.ShowErr(Me, Me.GetType().Name & " ." & System.Reflection.MethodInfo.GetCurrentMethod().Name, ex)
        Finally
            GridView.EndUpdate()
        End Try

    End Sub

    ''' <summary>
    ''' Reacts to object changes from any source. It returns during a grid save so the control's own
    ''' saves do not trigger reloads. When called off the UI thread, it re-runs itself through
    ''' Invoke.
    ''' </summary>
    Private Sub objObjectEvents_evtObjectChanged(ObjectType As String, Action As IObjectEvents.zalbeRexAction, Values As Object) Handles objObjectEvents.evtObjectChanged
        If Me.IsDisposed Then Exit Sub ' Check for object already being disposed
        Try

            If GridUpdateInProgress Then Exit Sub   ' Dont process object changes when saving grid
            If Me.InvokeRequired Then
                Me.Invoke(New MethodInvoker(Sub()
                                                Me.objObjectEvents_evtObjectChanged(ObjectType, Action, Values)
                                            End Sub))
                Exit Sub
            End If
            Select Case ObjectType
                Case "InstallRequirement"
                    Select Case Action
                        ' An editable grid ignores add and edit notifications. Otherwise the
                        ' changed values are passed to CheckForChangesAndRefreshData.
                        Case IObjectEvents.zalbeRexAction.add, IObjectEvents.zalbeRexAction.edit
                            If GridEditable Then Exit Sub
                            CheckForChangesAndRefreshData(Values, "")
                        Case IObjectEvents.zalbeRexAction.del

                            ' After removing the deleted rows, the selection stays at the same
                            ' position, limited to the last row. For example, focus on handle 5 of
                            ' 6 rows leaves 5 rows, so idx becomes 4.
                            Dim view As DevExpress.XtraGrid.Views.Grid.GridView = Me.gvList
                            Dim idx As Integer = view.FocusedRowHandle

                            BaseRowRemoveById(Values, "")
                            If idx > view.RowCount - 1 Then idx = view.RowCount - 1
                            view.SelectRow(idx)
                            view = Nothing
                        Case IObjectEvents.zalbeRexAction.refresh
                            ' Only perform the refresh when Grid is not HasChanged
                            ' Could use the LayoutChanged Event to call back to base list to check and pop up the
                            ' msgbox asking to save changes.
                            ' Less intrusive is to wait for and object change and then check status.
                            CheckForChangesAndRefreshData()
                    End Select
            End Select
        Catch ex As Exception
            Me.mSysArgs.ShowErr(Me, Me.GetType().Name & " ." & System.Reflection.MethodInfo.GetCurrentMethod().Name, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Ignores every message. The only step is a return once the control has been disposed.
    ''' </summary>
    Private Sub objObjectEvents_evtSendMessage(MessageId As Long, Message As Object) Handles objObjectEvents.evtSendMessage
        If Me.IsDisposed Then Exit Sub ' Check for object already being disposed

    End Sub

    ''' <summary>
    ''' Returns an empty string, so printed output carries no criteria text.
    ''' </summary>
    Private Function GetReportCriteria() As String
        Return ""
    End Function

    ''' <summary>
    ''' Landscape is chosen when the view has more than 4 columns. Hidden columns count too, so 5
    ''' columns with 2 hidden still print in landscape.
    ''' </summary>
    Public Overrides Sub PrintGrid(ByVal previewFirst As Boolean)

        Dim args As New BeforeGridPrintEventArguments()
        Try
            args.Title = "Install Requirement List"
            args.SubTitle = ""
            args.Criteria = GetReportCriteria()
            args.UserName = mSysArgs.AppUserName
            args.FooterText = ""
            args.Landscape = Me.GridView.Columns.Count > 4
            BasePrintGrid(previewFirst, args)
        Catch ex As Exception
            mSysArgs.ShowErr(Me, Me.GetType().Name & " ." & System.Reflection.MethodInfo.GetCurrentMethod().Name, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Accepts a List(Of Object) of ids or a single id, converting each with CInt. An exception
    ''' stops the remaining ids and is shown to the user.
    ''' </summary>
    Private Sub InstallRequirementListControl_ReactivateDeleted(value As Object) Handles Me.ReactivateDeleted
        Try
            With Me.BusinessObject
                If TypeOf value Is IList Then
                    For Each record In CType(value, List(Of Object))
                        .ReActivateRecord(CInt(record))
                    Next
                Else
                    .ReActivateRecord(CInt(value))
                End If
            End With
        Catch ex As Exception
            mSysArgs.ShowErr(Me, Me.GetType().Name & " ." & System.Reflection.MethodInfo.GetCurrentMethod().Name, ex)

        End Try
    End Sub


    ''' <summary>
    ''' A new deleted date changes the filter built in FetchGridArguments. The list reloads only
    ''' when AutoRefreshOnFilterChanged is on.
    ''' </summary>
    Private Sub InstallRequirementListControl_DeletedDateChanged(value As Date) Handles Me.DeletedDateChanged
        Try
            If Me.AutoRefreshOnFilterChanged Then Me.RefreshData()

        Catch ex As Exception
            Me.mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Carries the clicked row's value from the hidden "Navigation" column.
    ''' </summary>
    Public Event InstallRequirementClicked(ByVal sender As Object, ByVal navigationName As String)

    ''' <summary>
    ''' Converts the click position to a grid hit. Only a click on a data cell in the "Name" column
    ''' raises InstallRequirementClicked.
    ''' </summary>
    Private Sub gridList_Click(ByVal sender As Object, ByVal e As EventArgs) Handles gridList.Click
        Dim info As DevExpress.XtraGrid.Views.Grid.ViewInfo.GridHitInfo = Me.GridView.CalcHitInfo(New Point(DirectCast(e, MouseEventArgs).X, DirectCast(e, MouseEventArgs).Y))
        If info.InRowCell AndAlso info.Column IsNot Nothing Then
            If info.Column.Name = Me.GridView.Columns("Name").Name Then
                RaiseEvent InstallRequirementClicked(Me, CStr(Me.GridView.GetRowCellValue(info.RowHandle, Me.GridView.Columns("Navigation"))))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Recomputes "Status" for every row of the DataView's table, using one reused
    ''' InstallRequirement.
    ''' </summary>
    Public Sub UpdateStatus()
        Dim updateInstallRequirement = New InstallRequirement(mSysArgs)
        For Each updateRow As DataRow In CType(GridView.DataSource, DataView).Table.Rows
            ' Rows that were Unchanged are accepted again after Status is written, so the computed
            ' value does not mark them Modified and make HandleGridSave save them. Added or
            ' Modified rows keep their state.
            Dim wasUnchanged As Boolean = updateRow.RowState = DataRowState.Unchanged
            updateInstallRequirement.OpenRecordByDataRow(updateRow)
            updateRow.Item("Status") = updateInstallRequirement.EvaluateRequirement
            If wasUnchanged Then updateRow.AcceptChanges()
        Next
    End Sub

End Class
