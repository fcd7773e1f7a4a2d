' Displays SubscriberQueryExample records in a DevExpress grid hosted by BaseListControl, and
' handles opening, deleting, reactivating, validating, saving and printing them. Init must be
' called first: it attaches the business object, whose data row map links field names to grid
' column captions, and then InitCommon wires the shared object-event source and can load data.
' RefreshData asks the base for data, FetchGridArguments supplies the deleted-date filter, and
' AfterRefreshData lays out the columns. Deletes and grid saves run inside the event source's
' cache, which is started and then either committed or dropped. While a save runs,
' GridUpdateInProgress is set, and RefreshData and the object-change handler do nothing.
Imports System.ComponentModel
Imports System.Reflection
Imports Torvovia.Core
Imports Torvovia.Interfaces

Public Class SubscriberQueryExampleListControl
    Inherits BaseListControl

    ''' <summary>
    ''' Must initially be called to provide enough information for the core functioning of this UI component
    ''' </summary>
    ''' <param name="businessObject">The business object to encapsulate and control the display of</param>
    ''' <remarks></remarks>
    Public Overloads Sub Init(ByVal businessObject As SubscriberQueryExample)
        ' Both checks run before anything is stored, so a failed Init leaves the control's
        ' business object unchanged.
        If businessObject Is Nothing Then _
            Throw New ArgumentNullException("businessObject")
        If businessObject.SysArgs Is Nothing Then _
            Throw New NullReferenceException("SysArgs property of business object is not set")
        ' The object is assigned before InitCommon so that InitCommon finds BusinessObject already
        ' set and does not create a fresh SubscriberQueryExample.
        Me.BusinessObject = businessObject
        Me.InitCommon(businessObject.SysArgs)
    End Sub

    ''' <summary>
    ''' Creates an empty business object from sysArgs only when none was set beforehand, as Init
    ''' does.
    ''' </summary>
    Protected Overrides Sub InitCommon(ByVal sysArgs As ISystemArguments)
        Me.mSysArgs = sysArgs
        ' Assigning this field connects the evtObjectChanged and evtSendMessage handlers declared
        ' with Handles below, so change notifications arrive from here on.
        Me.objObjectEvents = Me.mSysArgs.ObjectEvents
        If Me.BusinessObject Is Nothing Then _
            Me.BusinessObject = New SubscriberQueryExample(sysArgs)
        ' Only Torvovia users get enforced (permanent) deletes.
        Me.AllowEnforcedDelete = sysArgs.CoreApp.CurrentAppUser.IsTorvoviaUser
        Me.LoadListControls()
        ' Data loads here only when automatic loading is enabled; otherwise RefreshData must be
        ' called later.
        If Me.EnableAutoDataLoading Then _
            Me.RefreshData()
    End Sub

    ''' <summary>
    ''' Hidden from the designer's property grid and never written to designer code, because it is
    ''' set at run time through Init.
    ''' </summary>
    <Browsable(False)> _
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Shadows Property BusinessObject() As SubscriberQueryExample
        Get
            ' Returns Nothing when the base DataObject is unset or holds another type, because
            ' TryCast does not throw.
            Return TryCast(MyBase.DataObject, SubscriberQueryExample)
        End Get
        Set(ByVal value As SubscriberQueryExample)
            MyBase.DataObject = value
            If value IsNot Nothing Then
                With value
                    ' Every assignment rebuilds the map from scratch, pairing each business-object
                    ' field name with its grid column caption. OnValidateGridRow uses the map to
                    ' place errors, and HandleGridSave writes to the Concur Time Stamp caption
                    ' mapped here.
                    .DataRowMapReset()
                    .DataRowMapAdd("SubscriberQueryExampleId", "ID")
                    .DataRowMapAdd("ConcurTimeStamp", "Concur Time Stamp")
                End With
            End If
        End Set
    End Property

    Public Sub LoadListControls()
        Dim bRefresh As Boolean = Me.AutoRefreshOnFilterChanged
        Me.AutoRefreshOnFilterChanged = False
        Me.AutoRefreshOnFilterChanged = bRefresh
    End Sub

    ''' <summary>
    ''' Supplies the filter for each grid load. A DeletedDate condition using the &gt;= operator
    ''' against the control's DeletedDate is added only while deleted rows are shown; with
    ''' HideDeleted on, the filter is left empty here.
    ''' </summary>
    Private Sub SubscriberQueryExampleListControl_FetchGridArguments(ByVal sender As Object, ByVal gridRefreshArgs As GridRefreshArguments) Handles Me.FetchGridArguments
        Dim filterArgs As New SubscriberQueryExample.FilterArguments()
        With filterArgs
            If Not Me.HideDeleted Then _
                .DeletedDate(">=") = Me.DeletedDate
        End With
        gridRefreshArgs.FilterArgs = filterArgs
    End Sub

    Public Overrides Sub RefreshData()
        ' Skipped while HandleGridSave runs, so a reload cannot replace the table being saved.
        ' Unless a custom layout is loaded, columns are cleared so the grid rebuilds them from the
        ' new data and AfterRefreshData can set them up again.
        If Not Me.GridUpdateInProgress Then
            Try
                If Me.GridView IsNot Nothing AndAlso Not Me.CustomLayoutLoaded Then _
                    Me.GridView.Columns.Clear()
                MyBase.RefreshData()
            Catch ex As Exception
                ' Errors are shown to the user rather than rethrown, so callers such as the
                ' DeletedDateChanged handler never see them.
                mSysArgs.ShowErr(Me, ex)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Forced method to react to parent saving its stuff
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>This method just calls HandleGridSave
    ''' so it is not very clear why it is required</remarks>
    Public Function SaveChanges() As Boolean
        Return Me.HandleGridSave
    End Function

    ''' <summary>
    ''' Handles the actual external opening of a row from the current grid
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e">Standard parameters including KeyValues which contains the single selected row identifier</param>
    ''' <remarks>This has to be a new instance at this level to replaceby the UI control that represents this object</remarks>
    Public Overrides Sub EditRecordShow(ByVal sender As Object, ByVal e As EditRecordShowArguments)
        Dim editForm As SubscriberQueryExampleEdit
        Dim selId As Integer = 0

        Try
            Dim defaultValues As New List(Of DefaultValue)

            ' No key means a new record: the form opens with id 0 and an empty default list, and
            ' UIHasErrors is called on it straight away.
            If e.KeyValues Is Nothing Then
                editForm = New SubscriberQueryExampleEdit(mSysArgs)
                editForm.SourceGridView = Me.GridView
                editForm.OpenForm(selId, defaultValues)
                editForm.UIHasErrors()
            Else
                ' For a multi-row selection only the first key is used; for example KeyValues of
                ' {42, 57} opens record 42.
                If TypeOf e.KeyValues Is IList Then
                    selId = CType(CType(e.KeyValues, IList)(0), Integer)
                Else
                    selId = CType(e.KeyValues, Integer)
                End If
                ' An edit form already open for the same record is restored and brought to the
                ' front instead of opening a second one. Forms are matched first by Name and then
                ' by Id.
                For Each frm In System.Windows.Forms.Application.OpenForms
                    Dim fr As Form = CType(frm, Form)
                    If fr.Name = "SubscriberQueryExampleEdit" AndAlso Not fr.IsDisposed Then
                        editForm = CType(fr, SubscriberQueryExampleEdit)
                        If CInt(editForm.Id) = selId Then
                            With editForm
                                .SourceGridView = Me.GridView
                                If .WindowState = FormWindowState.Minimized Then _
                                    .WindowState = FormWindowState.Normal
                                .Visible = True
                                .BringToFront()
                            End With
                            Exit Sub
                        End If
                    End If
                Next

                ' Reached only when no open edit form shows selId.
                editForm = New SubscriberQueryExampleEdit(mSysArgs)
                editForm.SourceGridView = Me.GridView
                editForm.OpenForm(selId, defaultValues)
            End If
        Catch ex As Exception
            Me.mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & MethodBase.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    Public Overrides Sub DeleteRecordShow(ByVal sender As Object, ByVal e As DeleteRecordShowArguments)
        Dim deleteKeys As List(Of Object)
        Dim menuMessage As String = "Delete Subscriber Query Example Record"

        ' A list is cast to List(Of Object), and an empty one stops with a warning; any other
        ' value is treated as a single key.
        If TypeOf e.KeyValues Is IList Then
            deleteKeys = CType(e.KeyValues, List(Of Object))
            If deleteKeys.Count = 0 Then
                Me.MessageBoxShowWarn("No records have been selected", "Delete Subscriber Query Example record(s)")
                Exit Sub
            End If
        Else
            deleteKeys = New List(Of Object)
            deleteKeys.Add(e.KeyValues)
        End If

        Dim permanentText As String = ""
        ' The permanent wording appears only when enforced deletes are allowed and deleted rows
        ' are shown. This is the same condition passed as the last argument of DeleteRecordsByIds
        ' below. With three keys the question asks to delete the 3 selected records.
        If Me.AllowEnforcedDelete AndAlso Not Me.HideDeleted Then _
            permanentText = "Do you want to PERMANENTLY "
        ' Button2, which is No, is the default; any answer other than No goes ahead.
        If Me.MessageBoxShow(
            String.Format("{0} Delete the {1} selected Subscriber Query Example record(s)?",
                            permanentText, deleteKeys.Count.ToString),
            "Delete Subscriber Query Example Records",
            MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2
            ) <> Windows.Forms.DialogResult.No Then
            ' Each key whose record still exists is checked first, and the delete stops at the
            ' first record that is refused. Nothing is deleted unless every existing record
            ' passes. Keys with no existing record are skipped here but are still passed to the
            ' bulk delete.
            For Each v As Object In deleteKeys
                If Me.BusinessObject.RecordExists(v) Then
                    Dim mMethodResult As IMethodResult = Me.BusinessObject.DeleteRecordOK(v)
                    Select Case mMethodResult.Result
                        Case IMethodResult.MethodResultStatus.OK

                        Case IMethodResult.MethodResultStatus.Warning
                            ' A warning that carries an error message is shown as information and
                            ' stops the delete. A warning with only a warning message lets the
                            ' user choose whether to continue.
                            If Len(mMethodResult.ErrorMessage) > 0 Then
                                Me.MessageBoxShowInfo(mMethodResult.ErrorMessage, menuMessage)
                                Exit Sub
                            Else
                                If Me.MessageBoxShow(String.Format("Warning: {0} {1}{2}Continue ?", vbCrLf, mMethodResult.WarningMessage, vbCrLf),
                                    "Remove Subscriber Query Example Record", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then _
                                    Exit Sub
                            End If
                        Case Else
                            Me.MessageBoxShowErr(mMethodResult)
                            Exit Sub
                    End Select
                End If
            Next

            ' The bulk delete runs inside a cache, which is dropped on failure. On success,
            ' raOBJECT_DELETED is raised with the keys before the cache is committed. The object
            ' type is sent as the business object's type name, the same SubscriberQueryExample
            ' string the change handler below matches.
            Try
                Me.objObjectEvents.CacheStart()
                Dim mMethodResult As IMethodResult = Me.BusinessObject.DeleteRecordsByIds(deleteKeys.ToArray, False, True, Me.AllowEnforcedDelete And Not Me.HideDeleted)

                If mMethodResult.Result <> IMethodResult.MethodResultStatus.OK Then
                    Me.objObjectEvents.CacheDrop()
                    Me.mSysArgs.ShowErr(Me, mMethodResult)
                Else
                    mSysArgs.ObjectEvents.ObjectChanged(Me.BusinessObject.GetType.Name, IObjectEvents.zalbeRexAction.raOBJECT_DELETED, deleteKeys)
                    System.Threading.Thread.Sleep(1000)
                    Me.objObjectEvents.CacheCommit()

                    ' When deleted rows are hidden, DeletedDate is moved to the current server
                    ' date after a successful delete.
                    If Me.UsesDeletedDate And Me.HideDeleted Then _
                        Me.DeletedDate = mSysArgs.GetServerDate
                End If
            Catch ex As Exception
                Me.objObjectEvents.CacheDrop()
                Me.mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & MethodBase.GetCurrentMethod.Name, ex)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Runs when the grid adds a row. The sender is the grid view, so the new data row is taken
    ''' from it by the row handle before defaults are applied.
    ''' </summary>
    Private Sub SubscriberQueryExampleListControl_InitNewRow(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.InitNewRowEventArgs) Handles Me.InitNewRow
        Try
            Dim dr As DataRow = CType(sender, DevExpress.XtraGrid.Views.Base.ColumnView).GetDataRow(e.RowHandle)
            Me.BusinessObject.InitDataRow(dr)
            If Len(Me.ParentKeyColumnName) > 0 Then _
                dr.Item(Me.ParentKeyColumnName) = -1
        Catch ex As Exception
            Me.mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Public Overrides Sub OnValidateGridRow(view As DevExpress.XtraGrid.Views.Grid.GridView, row As DataRow, e As DevExpress.XtraGrid.Views.Base.ValidateRowEventArgs)
        Dim mMethodResult As IMethodResult
        Dim sErr As String = ""
        Dim errorList As List(Of IValidateRecordResult)
        Dim erL As ValidateRecordResult
        Dim sGridColumnName As String

        Try
            ' The database uniqueness check is turned off here. Uniqueness is instead tested by
            ' FetchListTestUnique against the grid's own DataTable below.
            Me.BusinessObject.SkipDbUniquesness = True
            view.ClearColumnErrors()
            row.ClearErrors()
            ' The row's values are loaded into the business object first; if that fails, the row
            ' is invalid and ValidateRecord is not run.
            mMethodResult = Me.BusinessObject.OpenDataRow(row)
            If mMethodResult.Result <> IMethodResult.MethodResultStatus.OK Then
                e.Valid = False
                e.ErrorText = mMethodResult.ErrorMessage
                Exit Sub
            End If

            errorList = Me.BusinessObject.ValidateRecord()
            If Not Me.BusinessObject.FetchListTestUnique(CType(Me.GridDatasource, DataTable), row) Then _
                errorList.Add(New ValidateRecordResult("SubscriberQueryExampleId", "Record already exists."))
            If errorList.Count > 0 Then
                e.Valid = False
                sErr = ""
                ' Each error is mapped back to its grid column through the data row map. Errors on
                ' visible columns become column warnings, while errors on hidden or unmapped
                ' columns are gathered into the row text, one per line. For example, a duplicate
                ' error on SubscriberQueryExampleId maps to the ID column; if that column is
                ' hidden, its VisibleIndex is below zero and the message goes into the row text.
                For Each erL In errorList
                    sGridColumnName = Me.BusinessObject.GetDataRowMapFieldName(erL.FieldName)
                    If view.Columns(sGridColumnName) IsNot Nothing Then
                        If view.Columns(sGridColumnName).VisibleIndex < 0 Then
                            sErr &= erL.ErrorMessage & vbCrLf
                        Else
                            view.SetColumnError(view.Columns(sGridColumnName), erL.ErrorMessage, DevExpress.XtraEditors.DXErrorProvider.ErrorType.Warning)
                        End If
                    Else
                        sErr &= erL.ErrorMessage & vbCrLf
                    End If
                Next
                e.ErrorText = sErr
                row.RowError = sErr
            Else
                e.ErrorText = ""
                e.Valid = True
            End If

        Catch ex As Exception
            ' An exception is shown and the row is marked as not valid.
            e.Valid = False
            Me.mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Public Overrides Function HandleGridSave() As Boolean
        Dim objDT As DataTable = Nothing
        Dim objDR As DataRow
        Dim mResult As IMethodResult

        Try
            ' Set before anything else and cleared in Finally, so RefreshData and the
            ' object-change handler stand aside for the whole save, including early returns.
            Me.GridUpdateInProgress = True
            ' The grid source must be a DataTable or a DataView over one; anything else is
            ' reported and nothing is saved.
            Select Case Grid.DataSource.GetType.Name
                Case "DataTable"
                    objDT = CType(Grid.DataSource, DataTable)
                Case "DataView"
                    objDT = CType(Grid.DataSource, DataView).Table
                Case Else
                    Me.mSysArgs.ShowErr(Me, "Grid Datasource is not able to be saved! (non Datatable)")
                    Return False
            End Select

            If objDT IsNot Nothing Then
                If objDT.Rows.Count > 0 Then
                    Me.objObjectEvents.CacheStart()

                    ' Only added and modified rows are written. Each is loaded, validated through
                    ' OnValidateGridRow with a fresh ValidateRowEventArgs, and then saved. The
                    ' first failure drops the cache and returns False, so later rows stay unsaved
                    ' while rows saved earlier keep their accepted state.
                    For Each objDR In objDT.Rows
                        Select Case objDR.RowState
                            Case DataRowState.Added, DataRowState.Modified
                                mResult = Me.BusinessObject.OpenDataRow(objDR)
                                If mResult.Result <> IMethodResult.MethodResultStatus.OK Then
                                    Me.objObjectEvents.CacheDrop()
                                    Me.mSysArgs.ShowErr(Me, mResult)
                                    Return False
                                Else
                                    Dim validArgs As DevExpress.XtraGrid.Views.Base.ValidateRowEventArgs = New DevExpress.XtraGrid.Views.Base.ValidateRowEventArgs(0, objDR)
                                    Me.OnValidateGridRow(Me.gvList, objDR, validArgs)
                                    If Not validArgs.Valid Then
                                        Me.objObjectEvents.CacheDrop()
                                        If Len(validArgs.ErrorText) > 0 Then _
                                            Me.mSysArgs.ShowErr(Me, validArgs.ErrorText)
                                        Return False
                                    Else
                                        mResult = Me.BusinessObject.SaveRecord
                                        Select Case mResult.Result
                                            Case IMethodResult.MethodResultStatus.OK
                                                ' The stored ID and time stamp are copied back into
                                                ' the row, so a new row gets its ID in the first
                                                ' column and the row holds the current time stamp.
                                                ' AcceptChanges then marks the row unchanged.
                                                If Not objDR.Item(0).Equals(Me.BusinessObject.ID) Then _
                                                    objDR.Item(0) = Me.BusinessObject.ID
                                                If Not objDR.Item("Concur Time Stamp").Equals(Me.BusinessObject.ConcurTimeStamp) Then _
                                                    objDR.Item("Concur Time Stamp") = Me.BusinessObject.ConcurTimeStamp
                                                objDR.AcceptChanges()
                                            Case Else
                                                Me.objObjectEvents.CacheDrop()
                                                Me.mSysArgs.ShowErr(Me, mResult)
                                                Return False
                                        End Select
                                    End If
                                End If
                        End Select
                    Next
                    ' Reached only when every changed row has saved; the cache for the object type
                    ' is then committed once for the whole batch. An empty table skips the cache
                    ' and still returns True.
                    objDT.AcceptChanges()
                    Me.objObjectEvents.CacheObjectTypeCommit()
                End If
            End If
            Return True

        Catch ex As Exception
            Me.objObjectEvents.CacheDrop()
            Me.mSysArgs.ShowErr(Me, ex)
        Finally
            Me.GridUpdateInProgress = False
        End Try
        ' Reached only after an exception, which has already been shown and has dropped the cache.
        Return False
    End Function

    Private Sub SubscriberQueryExampleListControl_AfterRefreshData(ByVal sender As Object) Handles Me.AfterRefreshData
        If Me.GridView IsNot Nothing Then
            ' Column setup is skipped when a custom layout is loaded, so it does not override that
            ' layout.
            If Not Me.CustomLayoutLoaded Then
                Try
                    Dim g As DevExpress.XtraGrid.Views.Grid.GridView = Me.GridView
                    ' BeginUpdate is paired with EndUpdate in Finally, so the grid redraws once
                    ' and is not left locked after an error.
                    g.BeginUpdate()
                    'NEED to hide other columns that are not to be shown 
                    Dim hideColumns As New List(Of String)
                    If g.Columns.Count > 0 Then
                        ' The first column is hidden whatever its name, the Deleted Date column
                        ' only while deleted rows are hidden, and the time stamp always.
                        hideColumns.Add(g.Columns(0).FieldName) '!! Hide ID regardless of name
                        If Me.HideDeleted Then _
                            hideColumns.Add("Deleted Date")
                        hideColumns.Add("Concur Time Stamp")
                        For Each sC As String In hideColumns
                            UIHelper.DevExpressGrid.HideGridColumn(Me.GridView, sC)
                        Next

                        ' In an editable grid, every visible column is opened for editing; hidden
                        ' columns keep their current setting.
                        If Me.GridEditable Then
                            For Each fc As DevExpress.XtraGrid.Columns.GridColumn In g.Columns
                                If fc.Visible Then
                                    Dim fN As String = fc.FieldName
                                    fc.OptionsColumn.AllowEdit = True
                                End If
                                fc = Nothing
                            Next
                        End If

                        Dim strOldParentKey As String = Me.ParentKeyColumnName

                        Me.VisibleColumnIndexesReset()

                        ' If the focused column has just been hidden, focus moves to the first
                        ' visible column that accepts focus.
                        If g.FocusedColumn IsNot Nothing Then
                            If g.FocusedColumn.VisibleIndex < 0 Then
                                For Each mVc As DevExpress.XtraGrid.Columns.GridColumn In g.VisibleColumns
                                    If mVc.OptionsColumn.AllowFocus Then
                                        g.FocusedColumn = mVc
                                        Exit For
                                    End If
                                Next
                            End If
                        End If

                        UIHelper.XtraGridViewSetAllGridColumnAlignsByDataType(Me.GridView)
                        ' Auto width is turned off before BestFitColumns, so columns take their
                        ' content widths instead of being stretched to fill the grid.
                        g.OptionsView.ColumnAutoWidth = False

                        g.BestFitColumns()

                        Me.LoadGridLayout(Me.mSysArgs)
                    End If
                Catch ex As Exception
                    mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & MethodBase.GetCurrentMethod.Name, ex)
                Finally
                    Me.GridView.EndUpdate()
                End Try
            End If
        End If
    End Sub

    Private Shadows Sub objObjectEvents_evtObjectChanged(ObjectType As String, Action As IObjectEvents.zalbeRexAction, Values As Object) _
        Handles objObjectEvents.evtObjectChanged
        If Not Me.IsDisposed Then
            Try
                ' Notifications are ignored during a grid save, so the save's own changes do not
                ' trigger a reload.
                If Me.GridUpdateInProgress Then _
                    Exit Try

                ' Events may arrive on another thread, so the handler calls itself again on the UI
                ' thread with the same arguments.
                If Me.InvokeRequired Then
                    Me.Invoke(Sub() objObjectEvents_evtObjectChanged(ObjectType, Action, Values))
                Else

                    ' Only notifications whose type name is SubscriberQueryExample are acted on;
                    ' all others are ignored.
                    Select Case ObjectType

                        Case "SubscriberQueryExample"
                            Select Case Action
                                Case Is = IObjectEvents.zalbeRexAction.raOBJECT_ADDED, IObjectEvents.zalbeRexAction.raOBJECT_UPDATED
                                    ' Added or updated records trigger a change check and reload
                                    ' only when the grid is not editable.
                                    If Me.GridEditable Then
                                        'Do nothing for now		                        
                                    Else
                                        Me.CheckForChangesAndRefreshData(Values)
                                    End If

                                Case Is = IObjectEvents.zalbeRexAction.raOBJECT_DELETED
                                    ' Deleted rows are removed locally and the selection stays
                                    ' near its old place. With focus on row 9 of 10 and one row
                                    ' removed, RowCount becomes 9, so index 9 is clamped and row 8
                                    ' is selected.
                                    With Me.gvList
                                        Dim index As Integer = .FocusedRowHandle
                                        Me.BaseRowRemoveById(Values)
                                        If index > .RowCount - 1 Then _
                                            index = .RowCount - 1
                                        .SelectRow(index)
                                    End With

                                ' The commit at the end of a cached batch leads to a full change
                                ' check.
                                Case Is = IObjectEvents.zalbeRexAction.raOBJECT_CACHE_COMMIT	'END OF TRANSACTION COMMIT
                                    Me.CheckForChangesAndRefreshData()
                            End Select
                    End Select
                End If
            Catch ex As Exception
                Me.mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & MethodBase.GetCurrentMethod.Name, ex)
            End Try
        End If
    End Sub

    Private Shadows Sub objObjectEvents_evtSendMessage(MessageId As Long, Message As Object) _
        Handles objObjectEvents.evtSendMessage
        If Me.IsDisposed Then
        Else
        End If

    End Sub

    Private Function GetReportCriteria() As String
        Return ""
    End Function

    Public Overrides Sub PrintGrid(previewFirst As Boolean)
        Dim beforePrintGridArguments As BeforeGridPrintEventArguments = New BeforeGridPrintEventArguments()
        Try
            beforePrintGridArguments.Title = "Subscriber Query Example List"
            beforePrintGridArguments.SubTitle = ""
            beforePrintGridArguments.Criteria = Me.GetReportCriteria()
            beforePrintGridArguments.UserName = Me.mSysArgs.AppUserName
            beforePrintGridArguments.FooterText = ""
            ' Landscape is chosen when the view has more than four columns, hidden ones included;
            ' five columns print in landscape.
            beforePrintGridArguments.Landscape = Me.GridView.Columns.Count > 4
            MyBase.BasePrintGrid(previewFirst, beforePrintGridArguments)
        Catch ex As Exception
            Me.mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & MethodBase.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    ''' <summary>
    ''' A list is cast to List(Of Object) and each key is reactivated in turn; any other value is
    ''' one key. Keys are converted with CInt, and the first failure stops the remaining keys and is
    ''' shown.
    ''' </summary>
    Private Sub SubscriberQueryExampleListControl_ReactivateDeleted(ByVal value As Object) Handles Me.ReactivateDeleted
        Try
            With Me.BusinessObject
                If TypeOf value Is IList Then
                    For Each v As Object In CType(value, List(Of Object))
                        .ReActivateRecord(CInt(v))
                    Next
                Else
                    .ReActivateRecord(CInt(value))
                End If
            End With
        Catch ex As Exception
            Me.mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & MethodBase.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    ''' <summary>
    ''' A new deleted date reloads the grid only when automatic refresh on filter change is on; the
    ''' reload applies the date through FetchGridArguments.
    ''' </summary>
    Private Sub SubscriberQueryExampleListControl_DeletedDateChanged(ByVal value As Date) Handles Me.DeletedDateChanged
        Try
            If Me.AutoRefreshOnFilterChanged Then _
                Me.RefreshData()
        Catch ex As Exception
            Me.mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

End Class
