' Shows a filterable grid of object security map records, where each row ties a security group to
' a security item, and supports adding, editing, deleting, saving and printing them. The group
' combo and the item lookup act as filters: FetchGridArguments turns their non-zero values into
' equality filters, and each filter change refreshes the grid when AutoRefreshOnFilterChanged is
' on. AfterRefreshData then hides key columns, plus the group or item column when that filter is
' set. HandleGridSave and DeleteRecordShow wrap their database work in the object-events cache,
' committing it on success and dropping it on failure. Change notices from other windows come back
' through objObjectEvents and update the grid in place.
Imports DevExpress.XtraEditors.DXErrorProvider
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid
Imports Torvovia.Core

Public Class ObjectSecurityMapListControl : Inherits BaseListControl

    ''' <summary>
    ''' Cached group record for the ObjectSecurityGroup property. It is reopened only when the
    ''' combo's ID differs from the cached ID.
    ''' </summary>
    Private mObjectSecurityGroup As ObjectSecurityGroup
    ''' <summary>
    ''' Cached item record for the ObjectSecurity property, kept in step with the lookup control's
    ''' ID in the same way as the group cache.
    ''' </summary>
    Private mObjectSecurity As ObjectSecurity
    ''' <summary>
    ''' ID of the pending select request made by the lookup button; it is 0 when no selection is
    ''' awaited, so unrelated evtSendMessage calls are ignored.
    ''' </summary>
    Private mObjectSecurityMessageId As Long
    ''' <summary>
    ''' The selection list opened by the last lookup click, kept so that a second click closes it
    ''' before opening a new one.
    ''' </summary>
    Private mObjectSecurityList As ObjectSecurityList

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Entry point when the caller already has a map object. SysArgs must be set because InitCommon
    ''' reads events, the current user and lookups from it.
    ''' </summary>
    Public Overloads Sub Init(ByVal newBusinessObject As ObjectSecurityMap)
        If newBusinessObject Is Nothing Then
            Throw New ArgumentNullException("businessObject")
        ElseIf newBusinessObject.SysArgs Is Nothing Then
            Throw New NullReferenceException("SysArgs property of business object is not set")
        End If
        Me.BusinessObject = newBusinessObject
        InitCommon(newBusinessObject.SysArgs)
    End Sub

    Protected Overrides Sub InitCommon(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments)
        mSysArgs = sysArgs
        objObjectEvents = mSysArgs.ObjectEvents

        ' Init sets BusinessObject before calling here, so this default is only created when
        ' initialisation starts from another path.
        If Me.BusinessObject Is Nothing Then Me.BusinessObject = New ObjectSecurityMap(sysArgs)

        ' Enforced (permanent) delete is only available to Torvovia users.
        Me.AllowEnforcedDelete = (sysArgs.CoreApp.CurrentAppUser.IsTorvoviaUser)

        Me.rsLookupCtlObjectSecurityId.Init(New ObjectSecurity(sysArgs))

        ' Filter controls are loaded before the first refresh, so that refresh already sees a
        ' blank group filter.
        LoadListControls()
        If Me.EnableAutoDataLoading Then RefreshData()
    End Sub

#Region "Properties"

    <ComponentModel.Browsable(False)>
    <ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Property BusinessObject() As ObjectSecurityMap
        Get
            ' Returns Nothing, not an error, when DataObject holds some other type.
            If TypeOf DataObject Is ObjectSecurityMap Then Return CType(DataObject, ObjectSecurityMap) Else Return Nothing
        End Get
        Set(ByVal value As ObjectSecurityMap)
            DataObject = value

            If value IsNot Nothing Then
                With value
                    ' The map links business field names to grid column captions.
                    ' OnValidateGridRow uses it to place errors on columns, and HandleGridSave
                    ' writes back through the "Concur Time Stamp" caption set here.
                    .DataRowMapReset()
                    .DataRowMapAdd("ObjectSecurityMapId", "ID")
                    .DataRowMapAdd("ConcurTimeStamp", "Concur Time Stamp")
                End With
            End If
        End Set
    End Property

    <ComponentModel.Browsable(False)>
    <ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Property ObjectSecurityGroupId() As Integer
        Get
            Return CmbObjectSecurityGroupId.EditValue
        End Get
        Set(ByVal value As Integer)
            CmbObjectSecurityGroupId.EditValue = value
        End Set
    End Property

    Public ReadOnly Property ObjectSecurityGroup() As ObjectSecurityGroup
        Get
            ' On first use, a blank new record is created, so the ID comparison below has
            ' something to compare against.
            If mObjectSecurityGroup Is Nothing Then
                mObjectSecurityGroup = New ObjectSecurityGroup(mSysArgs)
                mObjectSecurityGroup.AddNew()
            End If
            With mObjectSecurityGroup
                ' Example: the cached record has ID 7. If the combo also holds 7, it is returned
                ' without a database call. If the combo changes to 9, OpenRecord(9) runs. If the
                ' combo is cleared to 0, the cache is reset to a new blank record.
                If CInt(.ID) <> Me.ObjectSecurityGroupId Then
                    If Me.ObjectSecurityGroupId = 0 Then
                        .AddNew()
                    Else
                        With .OpenRecord(Me.ObjectSecurityGroupId)
                            ' On a failed open, the cache is cleared before throwing, so the next
                            ' read starts again from a fresh object rather than a half-loaded one.
                            If .Result <> 1 Then
                                mObjectSecurityGroup = Nothing
                                Throw New ApplicationException("Unable to open ObjectSecurityGroup record. " & .ErrorMessage)
                            End If
                        End With
                    End If
                End If
            End With
            Return mObjectSecurityGroup
        End Get
    End Property

    <ComponentModel.Browsable(False)>
    <ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Property ObjectSecurityId() As Integer
        Get
            Try
                ' Assigning to the property name sets its return value. If the lookup value cannot
                ' be converted, the exception is swallowed and the getter returns 0, which every
                ' caller here treats as "no item filter".
                ObjectSecurityId = CInt(rsLookupCtlObjectSecurityId.Value)
            Catch
            End Try
        End Get
        Set(ByVal value As Integer)
            rsLookupCtlObjectSecurityId.Value = value
        End Set
    End Property

    Public ReadOnly Property ObjectSecurity() As ObjectSecurity
        Get
            If mObjectSecurity Is Nothing Then
                mObjectSecurity = New ObjectSecurity(mSysArgs)
                mObjectSecurity.AddNew()
            End If
            With mObjectSecurity
                ' Same lazy open and reuse rule as the group property, keyed on the lookup
                ' control's ID.
                If CInt(.ID) <> Me.ObjectSecurityId Then
                    If Me.ObjectSecurityId = 0 Then
                        .AddNew()
                    Else
                        With .OpenRecord(Me.ObjectSecurityId)
                            If .Result <> 1 Then
                                mObjectSecurity = Nothing
                                Throw New ApplicationException("Unable to open ObjectSecurity record. " & .ErrorMessage)
                            End If
                        End With
                    End If
                End If
            End With
            Return mObjectSecurity
        End Get
    End Property

#End Region

    Public Sub LoadListControls()
        ' Auto refresh is switched off while the combo is reloaded and cleared, so the
        ' EditValueChanged handler does not refresh the grid part-way through. The caller's
        ' setting is then restored.
        Dim autoRefresh As Boolean = Me.AutoRefreshOnFilterChanged
        Me.AutoRefreshOnFilterChanged = False
        Torvovia.WinUI.ControlLoadsModule.CmbObjectSecurityGroupIdLoad(mSysArgs, CmbObjectSecurityGroupId, Torvovia.Interfaces.Constants.addItemIndex.LastBlank, Me.DeletedDate)
        ' Nothing becomes 0 for an Integer property, so the group filter starts empty. That 0 is
        ' what the filter, visibility and default-value code treat as "all groups".
        Me.ObjectSecurityGroupId = Nothing
        Me.AutoRefreshOnFilterChanged = autoRefresh
    End Sub

    Private Sub ObjectSecurityMapListControl_FetchGridArguments(ByVal sender As Object, ByVal gridRefreshArgs As GridRefreshArguments) Handles Me.FetchGridArguments

        Dim filterArgs As New ObjectSecurityMap.FilterArguments

        With filterArgs
            ' A non-zero ID converts to True, so only a chosen group or item adds an equality
            ' filter; 0 leaves that field unfiltered.
            If Me.ObjectSecurityGroupId Then .ObjectSecurityGroupId("=") = Me.ObjectSecurityGroupId
            If Me.ObjectSecurityId Then .ObjectSecurityId("=") = Me.ObjectSecurityId
        End With
        gridRefreshArgs.FilterArgs = filterArgs

    End Sub

    Public Overrides Sub RefreshData()
        ' A refresh during a save would replace the data source that HandleGridSave is looping
        ' over, so refresh requests are ignored until the save finishes.
        If Not GridUpdateInProgress Then
            Try
                If Not GridView Is Nothing Then
                    ' Columns are cleared unless the user has a custom layout loaded, so a reload
                    ' rebuilds them. AfterRefreshData then applies visibility to the new columns.
                    If Not CustomLayoutLoaded Then GridView.Columns.Clear()
                End If
                Grid.DataSource = Nothing
                Call MyBase.RefreshData()
            Catch ex As Exception
                mSysArgs.ShowErr(Me, ex)
            End Try
        End If
    End Sub

    Public Function SaveChanges() As Boolean
        Return HandleGridSave()
    End Function

#Region "Form Handling"

    ''' <summary>
    ''' Opens the edit form for a new record when KeyValues is Nothing, otherwise for the selected
    ''' ID. The current group and item filters are passed as defaults for the new record.
    ''' </summary>
    Public Overrides Sub EditRecordShow(ByVal sender As Object, ByVal e As EditRecordShowArguments)
        Try
            Dim objEditForm As ObjectSecurityMapEdit
            Dim objOpenForm As Form
            Dim ID As Integer
            Dim defaults As New List(Of DefaultValue)
            defaults.Add(New DefaultValue("ObjectSecurityGroupId", Me.ObjectSecurityGroupId))
            defaults.Add(New DefaultValue("ObjectSecurityId", Me.ObjectSecurityId))
            If e.KeyValues Is Nothing Then
                objEditForm = New ObjectSecurityMapEdit(mSysArgs)
                objEditForm.SourceGridView = GridView
                ' ID is still 0 at this point, which OpenForm receives for a new record along with
                ' the filter defaults.
                objEditForm.OpenForm(ID, defaults)
                objEditForm.UIHasErrors()
            Else
                If TypeOf e.KeyValues Is IList Then
                    ' With a multi-row selection, only the first key is edited.
                    ID = CInt(CType(e.KeyValues, IList)(0))
                Else
                    ID = CInt(e.KeyValues)
                End If
                ' An open, undisposed edit form already showing this ID is restored and brought to
                ' the front instead of opening a duplicate. It is also re-pointed at this grid
                ' view.
                For Each objOpenForm In System.Windows.Forms.Application.OpenForms
                    If objOpenForm.Name = "ObjectSecurityMapEdit" Then
                        If Not objOpenForm.IsDisposed Then
                            objEditForm = objOpenForm
                            If CInt(objEditForm.Id) = ID Then
                                With objEditForm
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
                objEditForm = New ObjectSecurityMapEdit(mSysArgs)
                objEditForm.SourceGridView = GridView
                Call objEditForm.OpenForm(ID, defaults)
            End If
        Catch ex As Exception
            mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & Reflection.MethodBase.GetCurrentMethod.Name, ex)
        End Try
    End Sub

#End Region

#Region "Delete"

    ''' <summary>
    ''' Deletes the selected IDs in three stages: confirm with the user, check permission for each
    ''' record, then delete them all in one call inside an event cache.
    ''' </summary>
    Public Overrides Sub DeleteRecordShow(ByVal sender As Object, ByVal e As DeleteRecordShowArguments)
        Dim thisResult As Torvovia.Interfaces.IMethodResult
        Dim removeList As List(Of Object)
        Dim thisTitle As String = "Delete Object Security Map Record"
        If TypeOf e.KeyValues Is IList Then
            removeList = CType(e.KeyValues, List(Of Object))
            If removeList.Count = 0 Then
                MessageBoxShow("No records have been selected", "Delete Object Security Map record(s)",
                    MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
        Else
            removeList = New List(Of Object)
            removeList.Add(e.KeyValues)
        End If
        Dim purge As String = ""
        ' Example: a Torvovia user viewing deleted rows (HideDeleted off) sees the "PERMANENTLY"
        ' wording. The same condition is passed as the last argument to DeleteRecordsByIds at the
        ' end.
        If Me.AllowEnforcedDelete AndAlso Not Me.HideDeleted Then purge = "Do you want to PERMANENTLY "

        If MessageBoxShow(purge & "Delete the " & removeList.Count.ToString & " selected Object Security Map record(s)?", "Delete Object Security Map Records", MessageBoxButtons.YesNo,
               MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.No Then Exit Sub

        ' The pre-check stops the whole delete on the first refusal. AccessDenied with an error
        ' message is final. AccessDenied with only a warning asks whether to continue. Any other
        ' non-OK status is shown as an error. IDs for which RecordExists is false skip the check
        ' but stay in the list.
        For Each Id In removeList
            If BusinessObject.RecordExists(Id) Then
                thisResult = BusinessObject.DeleteRecordOK(Id)
                Select Case thisResult.Result
                    Case Torvovia.Interfaces.IMethodResult.MethodResultStatus.AccessDenied
                        If Len(thisResult.ErrorMessage) > 0 Then
                            MessageBoxShow(thisResult.ErrorMessage, thisTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
                            Exit Sub
                        ElseIf MessageBoxShow("Warning: " & vbCrLf & thisResult.WarningMessage & vbCrLf & "Continue ?", "Remove Object Security Map Record",
                                              MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
                            Exit Sub
                        End If
                    Case Is <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK
                        mSysArgs.ShowErr(Me, thisResult)
                        Exit Sub
                End Select
            End If
        Next Id

        Try
            ' The object-changed notice is raised inside the cache, so it is held until
            ' CacheCommit. Every failure path drops the cache instead.
            objObjectEvents.CacheStart()
            thisResult = BusinessObject.DeleteRecordsByIds(removeList.ToArray(), False, True, Me.AllowEnforcedDelete And Not Me.HideDeleted)
            If thisResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK Then
                objObjectEvents.CacheDrop()
                mSysArgs.ShowErr(Me, thisResult)
                Exit Sub
            End If
            ' Other open lists receive this notice through their evtObjectChanged handlers. This
            ' control's own handler removes the deleted rows from its grid.
            mSysArgs.ObjectEvents.ObjectChanged(BusinessObject.GetType.Name, Torvovia.Interfaces.IObjectEvents.zalbeRexAction.eDeleted, removeList)
            System.Threading.Thread.Sleep(1000)
            objObjectEvents.CacheCommit()

            ' When deleted rows are hidden by a date, the date moves to the server's current time.
            ' The DeletedDateChanged handler below refreshes the grid when auto refresh is on.
            If Me.UsesDeletedDate And Me.HideDeleted Then
                Me.DeletedDate = mSysArgs.GetServerDate()
            End If
        Catch ex As Exception
            objObjectEvents.CacheDrop()
            mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & Reflection.MethodBase.GetCurrentMethod.Name, ex)
        End Try

    End Sub

#End Region

#Region "Grid"

    ''' <summary>
    ''' Fills a new grid row: business defaults first, then -1 in the parent key column when one is
    ''' set. The active group and item filters then overwrite their fields, so the new row matches
    ''' the current filter.
    ''' </summary>
    Private Sub ObjectSecurityMapListControl_InitNewRow(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.InitNewRowEventArgs) Handles Me.InitNewRow
        Try
            Dim row As DataRow = CType(sender, GridView).GetDataRow(e.RowHandle)
            BusinessObject.InitDataRow(row)
            If Len(ParentKeyColumnName) > 0 Then row(ParentKeyColumnName) = -1
            If Me.ObjectSecurityGroupId Then row("ObjectSecurityGroupId") = Me.ObjectSecurityGroupId
            If Me.ObjectSecurityId Then row("ObjectSecurityId") = Me.ObjectSecurityId
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Public Overrides Sub OnValidateGridRow(ByVal view As GridView, ByVal row As DataRow, ByVal e As ValidateRowEventArgs)
        Try
            ' The database uniqueness check is skipped here. Duplicates are instead checked
            ' against the rows already in the grid by FetchListTestUnique below.
            BusinessObject.SkipDbUniquesness = True
            view.ClearColumnErrors()
            row.ClearErrors()

            ' The row is loaded into the business object first, because ValidateRecord checks that
            ' object, not the row.
            With BusinessObject.OpenDataRow(row)
                If .Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK Then
                    e.Valid = False
                    e.ErrorText = .ErrorMessage
                    Exit Sub
                End If
            End With
            Dim validateListResults As List(Of Torvovia.Interfaces.IValidateRecordResult) = BusinessObject.ValidateRecord
            If Not BusinessObject.FetchListTestUnique(GridDatasource, row) Then _
                    validateListResults.Add(New ValidateRecordResult("ObjectSecurityMapId", "Record already exists."))
            If validateListResults.Count > 0 Then
                Dim columnName As String
                Dim MsgString As String
                e.Valid = False
                MsgString = ""
                For Each validateResult As ValidateRecordResult In validateListResults
                    columnName = BusinessObject.GetDataRowMapFieldName(validateResult.FieldName)
                    ' Each error is placed on its column only when that column is shown. Errors on
                    ' hidden or missing columns are gathered into the row's message text. Example:
                    ' a duplicate reported on ObjectSecurityMapId maps to the "ID" column, which
                    ' AfterRefreshData hides, so it appears in ErrorText.
                    If Not view.Columns(columnName) Is Nothing Then
                        If view.Columns(columnName).VisibleIndex < 0 Then
                            MsgString = MsgString & validateResult.ErrorMessage & vbCrLf
                        Else
                            view.SetColumnError(view.Columns(columnName), validateResult.ErrorMessage, ErrorType.Warning)
                        End If
                    Else
                        MsgString = MsgString & validateResult.ErrorMessage & vbCrLf
                    End If
                Next
                e.ErrorText = MsgString
                row.RowError = MsgString
            Else
                e.ErrorText = ""
                e.Valid = True
            End If
        Catch ex As System.Exception
            e.Valid = False
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Saves every added or modified row of the grid's table, one record at a time, stopping at the
    ''' first failure. It returns True when all rows were saved or there was nothing to save.
    ''' </summary>
    Public Overrides Function HandleGridSave() As Boolean
        Dim table As DataTable = Nothing
        Try
            GridUpdateInProgress = True
            Dim thisResult As Torvovia.Interfaces.IMethodResult
            ' A DataView source is saved through its whole underlying table, so rows hidden by the
            ' view's filter are saved too.
            Select Case Grid.DataSource.GetType.Name
                Case Is = "DataTable"
                    table = CType(Grid.DataSource, DataTable)
                Case Is = "DataView"
                    table = CType(Grid.DataSource, DataView).Table
                Case Else
                    mSysArgs.ShowErr(Me, "Grid Datasource is not able to be saved! (non Datatable)")
                    Return False
            End Select
            If Not table Is Nothing AndAlso table.Rows.Count > 0 Then
                'Do Not Allow User To Cancel After This Point 
                objObjectEvents.CacheStart()
                For Each row As DataRow In table.Rows
                    Select Case row.RowState
                        Case Is = DataRowState.Added, DataRowState.Modified
                            'Don't use Clone as it loses server object ID column (must be renamed)
                            thisResult = BusinessObject.OpenDataRow(row)
                            If thisResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK Then
                                objObjectEvents.CacheDrop()
                                mSysArgs.ShowErr(Me, thisResult)
                                Return False
                            End If
                            ' Each pending row is checked again with the same validation the grid
                            ' uses on edit, since rows may have been changed without passing
                            ' through it.
                            Dim e As New ValidateRowEventArgs(0, row)
                            OnValidateGridRow(gvList, row, e)
                            If Not e.Valid Then
                                objObjectEvents.CacheDrop()
                                If Len(e.ErrorText) > 0 Then mSysArgs.ShowErr(Me, e.ErrorText)
                                Return False
                            End If
                            thisResult = BusinessObject.SaveRecord
                            'Post back the ID & concur time stamp & set the DataRow valid 
                            Select Case thisResult.Result
                                Case Is = Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK
                                    ' The first column holds the record ID. A newly added row gets
                                    ' its server-assigned ID here, and the time stamp is
                                    ' refreshed, so the next save of the row is not seen as a
                                    ' conflict.
                                    If Not row.Item(0).Equals(BusinessObject.ID) Then row.Item(0) = BusinessObject.ID
                                    If Not row.Item("Concur Time Stamp").Equals(BusinessObject.ConcurTimeStamp) Then row.Item("Concur Time Stamp") = BusinessObject.ConcurTimeStamp
                                    ' Accepting each row once saved means that, after a failure
                                    ' partway through, only the rows not yet saved stay pending
                                    ' for the next attempt.
                                    row.AcceptChanges()
                                Case Else
                                    'Error Condition 
                                    objObjectEvents.CacheDrop()
                                    mSysArgs.ShowErr(Me, thisResult)
                                    Return False
                            End Select
                    End Select
                Next row
                ' Also commits rows in other states; for example, rows marked Deleted in the table
                ' are removed from it.
                table.AcceptChanges()

                objObjectEvents.CacheObjectTypeCommit()
            End If
            ' Reached only when no error path returned earlier. An exception falls through the
            ' Finally to the False below.
            Return True
        Catch ex As Exception
            objObjectEvents.CacheDrop()
            mSysArgs.ShowErr(Me, ex)
        Finally
            ' Cleared even on error, so later refreshes and change notices are not blocked for
            ' good.
            GridUpdateInProgress = False
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Applies the default column setup after each load unless a custom layout is in use. The
    ''' update is batched between BeginUpdate and EndUpdate.
    ''' </summary>
    Private Sub ObjectSecurityMapListControl_AfterRefreshData(ByVal sender As Object) Handles Me.AfterRefreshData
        If Not GridView Is Nothing Then
            If Not CustomLayoutLoaded Then
                Try
                    With GridView
                        .BeginUpdate()
                        If .Columns.Count > 0 Then
                            .Columns(0).Visible = False
                            .Columns("ObjectSecurityGroupId").Visible = False
                            ' Example: with group 5 selected, every row shows the same group, so
                            ' the "Security Group" column is hidden. With no group chosen (0), it
                            ' is shown.
                            .Columns("Security Group").Visible = (Me.ObjectSecurityGroupId = 0)
                            .Columns("ObjectSecurityId").Visible = False
                            .Columns("Security Item").Visible = (Me.ObjectSecurityId = 0)
                            .Columns("Concur Time Stamp").Visible = False
                            If GridEditable Then
                                Dim col As DevExpress.XtraGrid.Columns.GridColumn
                                Dim FieldName As String
                                For Each col In .Columns
                                    If col.Visible Then
                                        FieldName = col.FieldName
                                        col.OptionsColumn.AllowEdit = True
                                    End If
                                Next
                            End If

                            ' When the list is embedded under a parent record, the parent's key
                            ' and name columns are hidden whatever the filters say.
                            Select Case Me.ParentKeyColumnName
                                Case "ObjectSecurityGroupId"
                                    .Columns("ObjectSecurityGroupId").Visible = False
                                    .Columns("Security Group").Visible = False

                                Case "ObjectSecurityId"
                                    .Columns("ObjectSecurityId").Visible = False
                                    .Columns("Security Item").Visible = False

                            End Select

                            VisibleColumnIndexesReset()

                            ' If hiding columns left focus on a column that is no longer visible,
                            ' focus moves to the first visible column that accepts focus.
                            If Not .FocusedColumn Is Nothing Then
                                If .FocusedColumn.VisibleIndex < 0 Then
                                    For Each gc As GridColumn In .VisibleColumns
                                        If gc.OptionsColumn.AllowFocus Then
                                            .FocusedColumn = gc
                                            Exit For
                                        End If
                                    Next
                                End If
                            End If

                            UIHelper.XtraGridViewSetAllGridColumnAlignsByDataType(GridView)
                            .OptionsView.ColumnAutoWidth = False
                            .BestFitColumns()
                            ' The saved layout is loaded last, so the user's stored settings
                            ' override the best-fit widths computed just above.
                            LoadGridLayout(mSysArgs)
                        End If
                    End With
                Catch ex As System.Exception
                    mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & Reflection.MethodBase.GetCurrentMethod.Name, ex)
                Finally
                    GridView.EndUpdate()
                End Try
            End If
        End If
    End Sub

#End Region

#Region "Events"

    ''' <summary>
    ''' Keeps the grid in step with map changes made elsewhere. Notices for other object types and
    ''' notices arriving during this control's own save are ignored.
    ''' </summary>
    Private Sub objObjectEvents_evtObjectChanged(ObjectType As String, Action As Torvovia.Interfaces.IObjectEvents.zalbeRexAction, Values As Object) Handles objObjectEvents.evtObjectChanged
        Try
            If Me.IsDisposed Then Exit Sub
            If GridUpdateInProgress Then Exit Sub
            Select Case ObjectType
                Case "ObjectSecurityMap"

                    Select Case Action
                        Case Torvovia.Interfaces.IObjectEvents.zalbeRexAction.eAdded, Torvovia.Interfaces.IObjectEvents.zalbeRexAction.eUpdated
                            ' An editable grid is left unrefreshed on add and update notices;
                            ' otherwise rows are reloaded only where the notice's values show a
                            ' change.
                            If GridEditable Then Exit Sub
                            CheckForChangesAndRefreshData(Values, "")

                        Case Torvovia.Interfaces.IObjectEvents.zalbeRexAction.eDeleted
                            With gvList
                                Dim FocusedRowHandle As Integer = .FocusedRowHandle
                                BaseRowRemoveById(Values, "")
                                ' Example: with 5 rows and the last one focused (handle 4),
                                ' removing one row leaves 4 rows. The handle is clamped to 3, so
                                ' the last remaining row is selected.
                                If FocusedRowHandle > .RowCount - 1 Then FocusedRowHandle = .RowCount - 1
                                .SelectRow(FocusedRowHandle)
                            End With

                        Case Torvovia.Interfaces.IObjectEvents.zalbeRexAction.eChangeMade
                            CheckForChangesAndRefreshData()

                    End Select
            End Select

        Catch ex As System.Exception
            mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & Reflection.MethodBase.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    Private Sub objObjectEvents_evtSendMessage(ByVal MessageId As Long, ByVal Message As Object) Handles objObjectEvents.evtSendMessage
        Try
            ' Only the reply to this control's own lookup request is used. The ID is reset first,
            ' so a later reply with the same ID is ignored. The message carries the chosen item's
            ' ID.
            If mObjectSecurityMessageId = MessageId Then
                mObjectSecurityMessageId = 0
                Me.ObjectSecurityId = CInt(Message)
            End If
        Catch ex As Exception
            mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & Reflection.MethodBase.GetCurrentMethod.Name, ex)
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Builds the criteria line for the printout from the text shown in both filters. For example,
    ''' with neither filter set the result is "Security Group=;   Security Item=;   ".
    ''' </summary>
    Private Function GetReportCriteria() As String
        Dim Criteria As String = ""
        Criteria &= "Security Group=" & Trim(CmbObjectSecurityGroupId.Text) & ";   "
        Criteria &= "Security Item=" & Trim(rsLookupCtlObjectSecurityId.Text) & ";   "
        Return Criteria
    End Function

    Public Overrides Sub PrintGrid(ByVal previewFirst As Boolean)

        Dim printLayout As New BeforeGridPrintEventArguments

        Try


            printLayout.Title = "Object Security Map List"
            printLayout.SubTitle = ""
            printLayout.Criteria = GetReportCriteria()
            printLayout.UserName = mSysArgs.AppUserName
            printLayout.FooterText = ""
            ' The count includes hidden columns, so a grid with more than 4 columns in total
            ' prints landscape even if fewer are shown.
            printLayout.Landscape = GridView.Columns.Count > 4

            Call Me.BasePrintGrid(previewFirst, printLayout)

        Catch ex As Exception
            mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & Reflection.MethodBase.GetCurrentMethod.Name, ex)
        End Try

    End Sub

    Private Sub ObjectSecurityMapListControl_ReactivateDeleted(ByVal value As Object) Handles Me.ReactivateDeleted

        Try
            Dim thisObject As ObjectSecurityMap
            Dim thisID As Object
            thisObject = Me.BusinessObject
            If TypeOf value Is IList Then
                For Each thisID In CType(value, List(Of Object))
                Next
            End If
        Catch ex As System.Exception
            mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & Reflection.MethodBase.GetCurrentMethod.Name, ex)
        End Try

    End Sub


    ''' <summary>
    ''' Refreshes so the grid reflects the new deleted-date cut-off, including the date set after a
    ''' delete.
    ''' </summary>
    Private Sub ObjectSecurityMapListControl_DeletedDateChanged(ByVal value As DateTime) Handles Me.DeletedDateChanged

        Try
            If Me.AutoRefreshOnFilterChanged Then Me.RefreshData()
        Catch ex As System.Exception
            mSysArgs.ShowErr(Me, ex)
        End Try

    End Sub


    Private Sub CmbObjectSecurityGroupId_EditValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CmbObjectSecurityGroupId.EditValueChanged
        Try
            If Me.AutoRefreshOnFilterChanged Then Me.RefreshData()
        Catch ex As System.Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub rsLookupCtlObjectSecurityId_Changed(ByVal sender As Object, ByVal editValue As Object) Handles rsLookupCtlObjectSecurityId.Changed
        If Me.AutoRefreshOnFilterChanged Then RefreshData()
    End Sub

    ''' <summary>
    ''' Opens the item list in select mode and tags it with a new message ID. The choice made there
    ''' comes back through evtSendMessage, which sets this control's item filter.
    ''' </summary>
    Private Sub rsLookupCtlObjectSecurityId_LookupClick(ByVal sender As Object, ByVal searchText As String) Handles rsLookupCtlObjectSecurityId.LookupClick
        Try
            If Not mObjectSecurityList Is Nothing Then mObjectSecurityList.Close()
            mObjectSecurityMessageId = objObjectEvents.RequestMessageID
            Dim thisForm As New ObjectSecurityList(mSysArgs)
            With thisForm
                .SelectMessageId = mObjectSecurityMessageId
                .Mode = Application.ListFormMode.SelectMode
                .RememberSizeKeySet(Me.Name, DirectCast(sender, Control))
                .OpenForm()
                If Not .RememberSizeKeyHasValues Then
                    ' Without a remembered size and position for this lookup, the form is centred
                    ' over this control. Example: a control 800 wide and a form 400 wide place the
                    ' form 200 pixels right of the control's left edge.
                    Dim screenOrigin As System.Drawing.Point = Me.PointToScreen(System.Drawing.Point.Empty)
                    .Left = screenOrigin.X + (Me.Width - .Width) / 2
                    .Top = screenOrigin.Y + (Me.Height - .Height) / 2
                End If

                With .ObjectSecurityListControl1
                    .AutoRefreshOnFilterChanged = False
                    .AutoRefreshOnFilterChanged = True
                    .RefreshData()
                End With
            End With
            ' Kept so that the next lookup click closes this form before opening another.
            mObjectSecurityList = thisForm
        Catch ex As System.Exception
            mSysArgs.ShowErr(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
        End Try
    End Sub

End Class
