' Shows AppObjectAuditActionToRecord records in a grid, filtered by the audit action picked in
' CmbAuditActionId, and handles opening edit forms, deleting, inline saving and row validation.
' Init checks the business object and passes its system arguments to InitCommon, which wires
' object events, fills the combo and may run the first refresh. On each refresh,
' FetchGridArguments turns the combo value into a filter, and AfterRefreshData then hides key
' columns and sets the layout. Inline edits pass through OnValidateGridRow and HandleGridSave, and
' deletes run through DeleteRecordShow; both work inside an object-events cache that is either
' committed or dropped. Change notifications from other places refresh the grid or remove rows,
' except while GridUpdateInProgress is set.
Option Explicit On

Imports System.ComponentModel
Imports Torvovia.Interfaces
Imports Torvovia.Core
''' <summary>
''' ToolboxItem(False) keeps the control out of the designer toolbox, so it is only placed from code
''' or an existing form.
''' </summary>
<ToolboxItem(False)>
Public Class AppObjectAuditActionToRecordListControl

    '***************************************************************************************
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub
    ''' <summary>
    ''' Entry point for callers that already hold a business object. Both checks run before any
    ''' state changes. A null object raises ArgumentNullException, and an object without SysArgs
    ''' raises NullReferenceException, because InitCommon reads everything it needs from SysArgs.
    ''' </summary>
    Public Overloads Sub Init(ByVal businessObject As AppObjectAuditActionToRecord)

        ' the businessObject may already be assigned
        If businessObject Is Nothing Then Throw New ArgumentNullException(NameOf(businessObject))
        If businessObject.SysArgs Is Nothing Then Throw New NullReferenceException("SysArgs property of business object is not set")
        ' Assigning through the property, not DataObject directly, also rebuilds the data row map
        ' used for grid captions.
        Me.BusinessObject = businessObject

        InitCommon(businessObject.SysArgs)

    End Sub
    ''' <summary>
    ''' Order matters here. mSysArgs must be set before LoadListControls and the AuditAction
    ''' property read it. Assigning objObjectEvents attaches the Handles objObjectEvents handlers
    ''' further down.
    ''' </summary>
    Protected Overrides Sub InitCommon(sysArgs As ISystemArguments)

        mSysArgs = sysArgs
        objObjectEvents = mSysArgs.ObjectEvents

        ' Create business object as this may be a usercontrol in the designer
        If BusinessObject Is Nothing Then BusinessObject = New AppObjectAuditActionToRecord(sysArgs)

        ' delete button to be enabled if user is a torvovia user
        AllowEnforcedDelete = sysArgs.CoreApp.CurrentAppUser.IsTorvoviaUser

        ' Loading the combo resets AuditActionId to 0 without a refresh, so the data is loaded at
        ' most once, on the next line.
        LoadListControls()

        If EnableAutoDataLoading Then RefreshData()

    End Sub
    ''' <summary>
    ''' Stored in the base DataObject, so the getter returns Nothing whenever DataObject holds some
    ''' other type. The setter maps field names to grid captions, "AppObjectAuditActionToRecordId"
    ''' to "ID" and "ConcurTimeStamp" to "Concur Time Stamp". OnValidateGridRow uses that map to
    ''' find error columns, and HandleGridSave writes the time stamp back under the caption.
    ''' </summary>
    <Browsable(False),
    DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property BusinessObject As AppObjectAuditActionToRecord
        Set(value As AppObjectAuditActionToRecord)
            DataObject = value

            If value IsNot Nothing Then
                With value
                    .DataRowMapReset()
                    .DataRowMapAdd("AppObjectAuditActionToRecordId", "ID")
                    .DataRowMapAdd("ConcurTimeStamp", "Concur Time Stamp")
                End With
            End If

        End Set
        Get
            If TypeOf DataObject Is AppObjectAuditActionToRecord Then
                Return DataObject
            Else
                Return Nothing
            End If
        End Get
    End Property
    ''' <summary>
    ''' The combo's EditValue is the filter value, and 0 means any audit action. The getter converts
    ''' EditValue implicitly to Integer, so an empty value (Nothing) reads as 0.
    ''' </summary>
    <Browsable(False),
   DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property AuditActionId As Integer
        Set(value As Integer)
            CmbAuditActionId.EditValue = value
        End Set
        Get
            Return CmbAuditActionId.EditValue
        End Get
    End Property
    Private mAuditAction As AuditAction
    ''' <summary>
    ''' Lazily kept in step with the combo. On first access an empty record is created with AddNew.
    ''' After that, whenever the cached ID differs from AuditActionId, a filter of 0 gives a fresh
    ''' blank record and any other value reopens the record. For example, a cached ID of 3 and a
    ''' combo value of 5 leads to OpenRecord(5).
    ''' </summary>
    Public ReadOnly Property AuditAction As AuditAction
        Get
            If mAuditAction Is Nothing Then
                mAuditAction = New AuditAction(mSysArgs)
                mAuditAction.AddNew()
            End If
            With mAuditAction
                If CInt(.ID) <> AuditActionId Then
                    If AuditActionId = 0 Then
                        .AddNew()
                    Else
                        Dim res As IMethodResult = .OpenRecord(AuditActionId)
                        If res.Result <> IMethodResult.MethodResultStatus.Success Then
                            ' Clearing the field before throwing means the next access starts
                            ' again from a new blank record, not from a half-opened one.
                            mAuditAction = Nothing
                            Throw New ApplicationException("Unable to open AuditAction record. " & res.ErrorMessage)
                        End If
                    End If
                End If
            End With

            Return mAuditAction
        End Get
    End Property
    ''' <summary>
    ''' AutoRefreshOnFilterChanged is saved and switched off so that filling the combo and setting
    ''' it to 0 do not each fire CmbAuditActionId_EditValueChanged and reload the grid. The saved
    ''' value is restored afterwards.
    ''' </summary>
    Public Sub LoadListControls()
        Dim tmp As Boolean = AutoRefreshOnFilterChanged
        AutoRefreshOnFilterChanged = False
        ControlLoadsModule.CmbAuditActionIdLoad(mSysArgs, CmbAuditActionId, Constants.addItemIndex.AnySelection, DeletedDate)

        AuditActionId = 0

        AutoRefreshOnFilterChanged = tmp
    End Sub
    ''' <summary>
    ''' Raised by the base refresh to collect filter arguments. An equality condition on
    ''' AuditActionId is added only for a nonzero filter, so 0 brings back records for every audit
    ''' action.
    ''' </summary>
    Private Sub AppObjectAuditActionToRecordListControl_FetchGridArguments(sender As Object, gridRefreshArgs As GridRefreshArguments) Handles Me.FetchGridArguments

        Dim filterArgs As New AppObjectAuditActionToRecord.FilterArguments
        With filterArgs

            If AuditActionId <> 0 Then .AuditActionId("=") = AuditActionId

        End With

        gridRefreshArgs.FilterArgs = filterArgs
    End Sub
    ''' <summary>
    ''' Returns at once while HandleGridSave has GridUpdateInProgress set, so the table being saved
    ''' is not replaced in the middle of its row loop.
    ''' </summary>
    Public Overrides Sub RefreshData()

        If GridUpdateInProgress Then Exit Sub

        Try
            If GridView IsNot Nothing Then
                ' Without a custom layout the columns are cleared, so the base rebuilds them from
                ' the new data and AfterRefreshData sets their visibility again.
                If Not CustomLayoutLoaded Then
                    GridView.Columns.Clear()
                End If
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
    ''' Opens a new or existing record in AppObjectAuditActionToRecordEdit. The current filter is
    ''' passed as the AuditActionId default, so a new record starts with the audit action the list
    ''' shows.
    ''' </summary>
    Public Overrides Sub EditRecordShow(ByVal sender As Object, e As EditRecordShowArguments)
        Dim keyValue As Integer
        Dim editform As AppObjectAuditActionToRecordEdit
        Try
            Dim defaults As New List(Of DefaultValue)

            defaults.Add(New DefaultValue("AuditActionId", AuditActionId))

            ' With no key values, keyValue keeps its default of 0, which OpenForm receives as a
            ' new record.
            If e.KeyValues Is Nothing Then
                ' We have No values , therefore it is new
                ' keyvalue will always be equal to 0 and editform.Id = 0
                editform = New AppObjectAuditActionToRecordEdit(mSysArgs)
                editform.SourceGridView = GridView

                editform.OpenForm(keyValue, defaults)

                editform.UIHasErrors()

            Else

                ' With a multi-row selection only the first key is opened.
                If TypeOf e.KeyValues Is IList Then keyValue = CType(e.KeyValues, IList)(0) Else keyValue = e.KeyValues

                ' An existing, undisposed edit form for the same Id is reused rather than opening
                ' a second one. It is pointed at this grid, restored if minimised, shown and
                ' brought to the front.
                For Each frm As Form In System.Windows.Forms.Application.OpenForms
                    If frm.Name = "AppObjectAuditActionToRecordEdit" AndAlso frm.IsDisposed = False Then

                        editform = CType(frm, AppObjectAuditActionToRecordEdit)
                        If CInt(editform.Id) = keyValue Then
                            With editform
                                .SourceGridView = GridView

                                If .WindowState = FormWindowState.Minimized Then .WindowState = FormWindowState.Normal
                                .Visible = True
                                .BringToFront()
                            End With
                            Exit Sub
                        End If
                    End If
                Next

                editform = New AppObjectAuditActionToRecordEdit(mSysArgs)
                editform.SourceGridView = GridView

                editform.OpenForm(keyValue, defaults)

            End If
        Catch ex As Exception
            mSysArgs.ShowErr(Me, Me.GetType().Name & " ." & System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)
        End Try
    End Sub
    ''' <summary>
    ''' Collects the selected keys, asks for confirmation, checks every key with DeleteRecordOK, and
    ''' only then deletes them all in one DeleteRecordsByIds call inside an object-events cache.
    ''' </summary>
    Public Overrides Sub DeleteRecordShow(sender As Object, e As DeleteRecordShowArguments)
        Dim cstrCaption As String = "Remove App Object Audit Action To Record Record"

        Dim Res As IMethodResult
        Dim KeyIDs As List(Of Object)
        If TypeOf e.KeyValues Is IList Then
            ' An empty selection list gets a warning and nothing else happens.
            KeyIDs = CType(e.KeyValues, List(Of Object))

            If KeyIDs.Count = 0 Then
                MessageBoxShow("No records have been selected", "Remove App Object Audit Action To Record record(s)", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If

        Else
            ' A single key value is wrapped in a list, so the code below handles one or many keys
            ' the same way.
            KeyIDs = New List(Of Object)
            KeyIDs.Add(e.KeyValues)

        End If
        Dim PermanentMessage As String = ""

        ' The "permanent" wording appears under the same condition that is passed as the last
        ' argument of DeleteRecordsByIds. For example, AllowEnforcedDelete True with HideDeleted
        ' False gives both the wording and True.
        If AllowEnforcedDelete AndAlso HideDeleted = False Then
            PermanentMessage = "Do you want to PERMANTLY "
        End If

        ' Button2 makes No the default answer.
        If MessageBoxShow(PermanentMessage & "Delete the " & KeyIDs.Count & " selected App Object Audit Action To Record record(s)?", "Delete App Object Audit Action To Record Records", MessageBoxButtons.YesNo,
             MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = MsgBoxResult.No Then Exit Sub

        '***********************************************************************
        Dim intRecordId As Object

        ' Keys whose records no longer exist are passed over in this check. An Unsuccessful result
        ' with an error message stops everything. One with only a warning asks whether to
        ' continue. Any other non-success status shows the error and stops. Every stop happens
        ' before anything is deleted.
        For Each intRecordId In KeyIDs
            If BusinessObject.RecordExists(intRecordId) Then

                ' Check if the position can be deleted
                Res = BusinessObject.DeleteRecordOK(intRecordId)

                Select Case Res.Result
                    Case IMethodResult.MethodResultStatus.Success

                    Case IMethodResult.MethodResultStatus.Unsuccessful
                        If Len(Res.ErrorMessage) > 0 Then
                            MessageBoxShow(Res.ErrorMessage, cstrCaption, MessageBoxButtons.OK, MessageBoxIcon.Information)
                            Exit Sub

                        ElseIf MessageBoxShow("Warning: " & vbCrLf & Res.WarningMessage & vbCrLf & "Continue ?",
                                "Remove App Object Audit Action To Record Record", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = MsgBoxResult.No Then
                            Exit Sub
                        End If

                    Case Else

                        mSysArgs.ShowErr(Me, Res)

                        Exit Sub

                End Select

            End If

        Next

        Try

            ' Object change notifications are held in the cache from here on. They are committed
            ' only after a successful delete and dropped on failure or on an exception.
            objObjectEvents.CacheStart()

            Res = BusinessObject.DeleteRecordsByIds(KeyIDs.ToArray(), False, True, (AllowEnforcedDelete = True) And (HideDeleted = False))

            If Res.Result <> IMethodResult.MethodResultStatus.Success Then
                objObjectEvents.CacheDrop()
                mSysArgs.ShowErr(Me, Res)
                Exit Sub
            End If

            ' commits changes to cache and prepares messages to be sent to client
            mSysArgs.ObjectEvents.ObjectChanged(BusinessObject.GetType.Name, IObjectEvents.zalbeRexAction.ObjectDeleted, KeyIDs)

            Threading.Thread.Sleep(1000)

            ' committing changes should send commited message to client
            objObjectEvents.CacheCommit()

            ' Recache core records. Note this is not necessary to do immediately after a save as these changes will be reflected as a culmination of all the other records requested by this Save.
            ' But do it anyway for completeness
            mSysArgs.CoreApp.CachedSettingsRefresh()

            ' If Hide Deleted is set, reset deleted date 
            ' (this will force refresh where possible )
            If UsesDeletedDate And HideDeleted Then DeletedDate = mSysArgs.GetServerDate

        Catch ex As Exception

            objObjectEvents.CacheDrop()
            mSysArgs.ShowErr(Me, Me.GetType().Name & " ." & System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)

        End Try

    End Sub
    ''' <summary>
    ''' Prepares a row the user adds in the grid. InitDataRow fills the business object's defaults,
    ''' the parent key column, when one is set, gets the temporary -1, and a nonzero filter presets
    ''' AuditActionId so the new row matches the current list.
    ''' </summary>
    Private Sub AppObjectAuditActionToRecordListControl_InitNewRow(sender As Object, e As DevExpress.XtraGrid.Views.Grid.InitNewRowEventArgs) Handles Me.InitNewRow
        Try
            ' Need to create a temporary id ( negative number)
            ' and populate the parent key column

            Dim NewRow As DataRow = CType(sender, DevExpress.XtraGrid.Views.Base.ColumnView).GetDataRow(e.RowHandle)

            BusinessObject.InitDataRow(NewRow)

            If Len(ParentKeyColumnName) > 0 Then NewRow(ParentKeyColumnName) = -1

            If AuditActionId <> 0 Then NewRow.Item("AuditActionId") = AuditActionId

        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub
    ''' <summary>
    ''' Loads the row into the business object and runs its validation. It then adds a uniqueness
    ''' check against the rows already in the grid's table. Errors go to the grid's error display,
    ''' and e.Valid reports the outcome, which HandleGridSave also reads.
    ''' </summary>
    Public Overrides Sub OnValidateGridRow(view As DevExpress.XtraGrid.Views.Grid.GridView, row As DataRow, e As DevExpress.XtraGrid.Views.Base.ValidateRowEventArgs)
        ' Add any other validation methods

        Try
            ' SkipDbUniquesness is set before OpenDataRow and ValidateRecord run. Uniqueness is
            ' checked against the grid's own table by FetchListTestUnique below.
            BusinessObject.SkipDbUniquesness = True

            view.ClearColumnErrors()
            row.ClearErrors()
            Dim res As IMethodResult
            res = BusinessObject.OpenDataRow(row)
            If res.Result <> IMethodResult.MethodResultStatus.Success Then
                e.Valid = False
                e.ErrorText = res.ErrorMessage
                Exit Sub
            End If

            Dim Errors As List(Of IValidateRecordResult) = BusinessObject.ValidateRecord()

            ' GridDatasource must be a DataTable here. Any other type throws, and the Catch marks
            ' the row invalid.
            If BusinessObject.FetchListTestUnique(DirectCast(GridDatasource, DataTable), row) = False Then
                Errors.Add(New ValidateRecordResult("AppObjectAuditActionToRecordId", "Record already exists."))
            End If

            If Errors.Count > 0 Then
                e.Valid = False

                'Following code is used to display the tooltip with the error string.

                Dim strFieldName As String
                Dim ErrMessage As String = ""
                Dim strGridFieldName As String
                ' Each field name is turned into its grid caption through the data row map.
                ' Visible columns get a warning marker. Errors for hidden or unmapped columns are
                ' joined with line breaks into ErrorText and RowError. For example, a
                ' "ConcurTimeStamp" error maps to the hidden "Concur Time Stamp" column, so its
                ' message goes into the text.
                For Each er As ValidateRecordResult In Errors
                    strFieldName = er.FieldName
                    strGridFieldName = BusinessObject.GetDataRowMapFieldName(strFieldName)
                    If view.Columns(strGridFieldName) IsNot Nothing Then
                        If view.Columns(strGridFieldName).VisibleIndex < 0 Then
                            ErrMessage &= er.ErrorMessage & vbCrLf
                        Else
                            view.SetColumnError(view.Columns(strGridFieldName), er.ErrorMessage, DevExpress.XtraEditors.DXErrorProvider.ErrorType.Warning)
                        End If
                    Else
                        ErrMessage &= er.ErrorMessage & vbCrLf
                    End If
                Next

                e.ErrorText = ErrMessage
                row.RowError = ErrMessage
            Else
                e.ErrorText = ""
                e.Valid = True

            End If

        Catch ex As Exception
            ' Any exception during validation counts as an invalid row.
            e.Valid = False
            mSysArgs.ShowErr(Me, ex)
        End Try

    End Sub
    ''' <summary>
    ''' Saves every added or modified row of the grid's table through the business object. Unchanged
    ''' and deleted rows fall through the Select and are skipped. The first failure drops the cache,
    ''' shows the error and returns False. Rows saved before that point have already had
    ''' AcceptChanges. After an exception the function ends without a Return and so gives False.
    ''' </summary>
    Public Overrides Function HandleGridSave() As Boolean
        Dim Res As IMethodResult
        Dim row As DataRow

        Dim dt As DataTable = Nothing

        Try
            ' While this flag is set, RefreshData and the object-change handler do nothing.
            ' Finally always clears it.
            GridUpdateInProgress = True

            ' Only a DataTable or a DataView, through its Table, can be saved. Any other source
            ' type returns False.
            Select Case Grid.DataSource.GetType().Name
                Case "DataTable"
                    dt = CType(Grid.DataSource, DataTable)

                Case "DataView"
                    dt = CType(Grid.DataSource, DataView).Table

                Case Else
                    mSysArgs.ShowErr(Me, "Grid Datasource is not able to be saved! (non Datatable)")
                    Return False
            End Select

            ' An empty table returns True without starting the cache.
            If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then

                objObjectEvents.CacheStart()
                For Each row In dt.Rows


                    Select Case row.RowState
                        Case DataRowState.Added, DataRowState.Modified

                            Res = BusinessObject.OpenDataRow(row)

                            If Res.Result <> IMethodResult.MethodResultStatus.Success Then
                                objObjectEvents.CacheDrop()
                                mSysArgs.ShowErr(Me, Res)
                                Return False
                            End If

                            ' Validation is run directly with a placeholder row handle of 0, so
                            ' every row is checked again before it is saved, not only the one the
                            ' user last edited.
                            Dim args = New DevExpress.XtraGrid.Views.Base.ValidateRowEventArgs(0, row)
                            OnValidateGridRow(gvList, row, args)

                            If Not args.Valid Then
                                objObjectEvents.CacheDrop()
                                If Len(args.ErrorText) > 0 Then mSysArgs.ShowErr(Me, args.ErrorText)

                                Return False
                            End If

                            Res = BusinessObject.SaveRecord

                            Select Case Res.Result
                                Case IMethodResult.MethodResultStatus.Success
                                    ' If values on row have changed, update them
                                    ' (ex parent id may have changed if this record was being inserted)
                                    If Not row.Item(0).Equals(BusinessObject.ID) Then row.Item(0) = BusinessObject.ID
                                    ' Column 0 receives the saved ID, which replaces a temporary
                                    ' key on an inserted row. The new time stamp is copied back so
                                    ' the next save of the row carries the current value.
                                    If Not row.Item("Concur Time Stamp").Equals(BusinessObject.ConcurTimeStamp) Then row.Item("Concur Time Stamp") = BusinessObject.ConcurTimeStamp

                                    row.AcceptChanges()

                                Case Else
                                    objObjectEvents.CacheDrop()
                                    mSysArgs.ShowErr(Me, Res)
                                    Return False
                            End Select

                    End Select
                Next

                dt.AcceptChanges()
                ' All rows are saved before the cached notifications for this object type are
                ' committed together.
                objObjectEvents.CacheObjectTypeCommit()
            End If

            Return True

        Catch ex As Exception
            objObjectEvents.CacheDrop()
            mSysArgs.ShowErr(Me, ex)
            'Finally, reset updating flag
        Finally
            GridUpdateInProgress = False
        End Try

    End Function
    ''' <summary>
    ''' Applied only when no custom layout is loaded, so user layouts are left alone. It hides the
    ''' key and time stamp columns and shows "Audit Action" only when the filter is 0, because a
    ''' nonzero filter gives every row the same action.
    ''' </summary>
    Private Sub AppObjectAuditActionToRecordListControl_AfterRefreshData(sender As Object) Handles Me.AfterRefreshData
        If GridView IsNot Nothing Then
            If Not CustomLayoutLoaded Then
                With GridView
                    Try
                        .BeginUpdate()

                        If .Columns.Count > 0 Then
                            .Columns(0).Visible = False ' First column is usually the ID column - Though this needs to be seen at design time so set to False here
                            .Columns("AuditActionId").Visible = False
                            .Columns("Audit Action").Visible = (AuditActionId = 0)
                            .Columns("Concur Time Stamp").Visible = False
                            ' In editable mode, every visible column is made editable.
                            If GridEditable Then
                                Dim GridCol As DevExpress.XtraGrid.Columns.GridColumn
                                Dim GridFieldName As String
                                ' An editable grid gets AllowEdit on every visible column.
                                For Each GridCol In .Columns
                                    ' getting column layout fieldname here as gridcol.FieldName could be the "displayname" if gridlayout is custom
                                    If GridCol.Visible Then
                                        GridFieldName = GridCol.FieldName
                                        GridCol.OptionsColumn.AllowEdit = True
                                    End If
                                    GridCol = Nothing
                                Next
                            End If

                            ' When AuditActionId is the parent key, both of its columns stay
                            ' hidden whatever the filter is.
                            Select Case ParentKeyColumnName
                                Case "AuditActionId"
                                    .Columns("AuditActionId").Visible = False
                                    .Columns("Audit Action").Visible = False
                            End Select

                            ' So that no matter what column has the current focus, set it to an columnt that allows focus if this is the case
                            VisibleColumnIndexesReset()
                            ' If the focused column has just been hidden, focus moves to the first
                            ' visible column that allows focus.
                            If .FocusedColumn IsNot Nothing AndAlso .FocusedColumn.VisibleIndex < 0 Then
                                For Each gcVisible As DevExpress.XtraGrid.Columns.GridColumn In .VisibleColumns
                                    If gcVisible.OptionsColumn.AllowFocus Then
                                        .FocusedColumn = gcVisible
                                        Exit For
                                    End If
                                Next


                            End If

                            ' Set All Column Aligns By Datatype

                            UIHelper.XtraGridViewSetAllGridColumnAlignsByDataType(GridView)


                            ' This added so all new record columns can be seen. existing saved record columns have to be set manually
                            ' Grid columns do not autosize to fit
                            .OptionsView.ColumnAutoWidth = False

                            ' Resize columns so heading text is fully displayed
                            .BestFitColumns()

                            ' See if any customisation of gridlayout is required
                            LoadGridLayout(mSysArgs) ' So, not much point in this except for combination of checked values

                        End If

                    Catch ex As Exception
                        mSysArgs.ShowErr(Me, Me.GetType().Name & " ." & System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)

                    Finally
                        ' EndUpdate sits in Finally so it always pairs with BeginUpdate, even when
                        ' a column name above is missing and throws.
                        .EndUpdate()
                    End Try
                End With
            End If
        End If

    End Sub
    ''' <summary>
    ''' Responds only to notifications for this object type, and ignores them once the control is
    ''' disposed or while HandleGridSave is running. An editable grid is not refreshed for additions
    ''' or changes.
    ''' </summary>
    Private Sub objObjectEvents_evtObjectChanged(ObjectType As String, Action As IObjectEvents.zalbeRexAction, Values As Object) Handles objObjectEvents.evtObjectChanged
        Try

            If Me.IsDisposed Then Exit Sub
            If GridUpdateInProgress Then Exit Sub

            Select Case ObjectType

                Case "AppObjectAuditActionToRecord"

                    Select Case Action
                        Case IObjectEvents.zalbeRexAction.ObjectAdded, IObjectEvents.zalbeRexAction.ObjectChanged
                            If GridEditable Then Exit Sub

                            CheckForChangesAndRefreshData(Values)
                        Case IObjectEvents.zalbeRexAction.ObjectDeleted
                            With gvList
                                ' After deleted rows are removed, the old focused position is
                                ' clamped to the last row. For example, a focused row of 9 with 8
                                ' rows left selects row 7.
                                Dim RowIndex = .FocusedRowHandle

                                BaseRowRemoveById(Values)

                                If RowIndex > .RowCount - 1 Then RowIndex = .RowCount - 1

                                .SelectRow(RowIndex)
                            End With

                        Case IObjectEvents.zalbeRexAction.ObjectDataChanged
                            CheckForChangesAndRefreshData()

                    End Select

            End Select
        Catch ex As Exception
            mSysArgs.ShowErr(Me, Me.GetType().Name & " ." & System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)
        End Try

    End Sub
    Private Sub objObjectEvents_evtSendMessage(MessageId As Int64, Message As Object) Handles objObjectEvents.evtSendMessage

    End Sub

    ''' <summary>
    ''' The criteria text comes from the combo's displayed text, for example "Audit
    ''' Action=&lt;text&gt;;   ".
    ''' </summary>
    Private Function GetReportCriteria() As String
        Dim reportCriteria As String = ""
        ' add any others to give report a customised Criteria
        reportCriteria &= "Audit Action=" & Trim(Me.CmbAuditActionId.Text) & ";   "
        Return reportCriteria
    End Function

    Public Overrides Sub PrintGrid(ByVal previewFirst As Boolean)
        ' Maybe if this object is to be printed from another object that passes details
        ' instead of having a named custom report for each calling object in Torvovia
        ' set all the variables before this step.

        Dim printInfoForm As New BeforeGridPrintEventArguments

        Try
            With printInfoForm
                .Title = "App Object Audit Action To Record" & " List"
                .SubTitle = ""
                .Criteria = GetReportCriteria()
                .UserName = mSysArgs.AppUserName
                .FooterText = ""
                ' Landscape is chosen when the grid has more than four columns, hidden ones
                ' included.
                .Landscape = GridView.Columns.Count > 4
            End With

            MyBase.BasePrintGrid(previewFirst, printInfoForm)

        Catch ex As Exception
            mSysArgs.ShowErr(Me, Me.GetType().Name & " ." & System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)
        End Try

    End Sub
    Private Sub AppObjectAuditActionToRecordListControl_ReactivateDeleted(value As Object) Handles Me.ReactivateDeleted

        Try
            Dim BO = BusinessObject

            Dim ids As List(Of Object)

            If TypeOf value Is IList Then
                ids = CType(value, List(Of Object))


                For Each Id In ids

                Next

            End If

        Catch ex As Exception
            mSysArgs.ShowErr(Me, Me.GetType().Name & " ." & System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)
        End Try


    End Sub
    ''' <summary>
    ''' A change of deleted date reloads the grid only while AutoRefreshOnFilterChanged is on, and
    ''' LoadListControls switches that off while it sets up the controls.
    ''' </summary>
    Private Sub AppObjectAuditActionToRecordListControl_DeletedDateChanged(value As Date) Handles Me.DeletedDateChanged

        Try

            If AutoRefreshOnFilterChanged Then
                RefreshData()
            End If
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try

    End Sub
    ''' <summary>
    ''' Changing the audit action filter reloads the grid under the same AutoRefreshOnFilterChanged
    ''' rule. FetchGridArguments then reads the new value.
    ''' </summary>
    Private Sub CmbAuditActionId_EditValueChanged(sender As Object, e As EventArgs) Handles CmbAuditActionId.EditValueChanged
        Try
            If AutoRefreshOnFilterChanged Then
                RefreshData()
            End If
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

End Class
