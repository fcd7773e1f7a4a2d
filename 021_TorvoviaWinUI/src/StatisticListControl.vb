' Shows Statistic records in a DevExpress grid, filtered by a drill-down statistic chosen in a
' combo box, and supports opening edit forms, deleting, in-grid editing with validation and
' saving, and printing. Init or InitCommon stores the system arguments and the object-events
' source, fills the combo box and can load data; the FetchGridArguments and AfterRefreshData
' handlers then supply the filter and set up the columns for each refresh. Grid saves and deletes
' go through the Statistic business object row by row or id by id. Object-change notifications are
' wrapped in a cache that is committed on success and dropped on failure. GridUpdateInProgress is
' raised during a grid save so that RefreshData and the object-changed handler skip events caused
' by that save.
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Views.Grid
Imports System.Data.SqlClient
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports Torvovia.WinUI.DevXHelpers
Imports DevExpress.XtraGrid.Columns

Public Class StatisticListControl
    Inherits BaseListControl

    ''' <summary>
    ''' Entry point when the caller already has a Statistic. It must carry SysArgs because
    ''' InitCommon reads the object-events source and the current user from it. Assigning
    ''' BusinessObject before InitCommon lets InitCommon keep this instance instead of creating a
    ''' new one.
    ''' </summary>
    Public Overloads Sub Init(ByVal businessObject As Statistic)

        If businessObject Is Nothing Then
            Throw New ArgumentNullException("businessObject")
        End If

        If businessObject.SysArgs Is Nothing Then

            Throw New NullReferenceException("SysArgs property of business object is not set")
        End If

        Me.BusinessObject = businessObject
        Me.InitCommon(businessObject.SysArgs)
    End Sub


    ''' <summary>
    ''' mSysArgs and objObjectEvents must be set before LoadListControls and RefreshData, which both
    ''' use them. Permanent deletes are allowed only for users where IsTorvoviaUser is true.
    ''' </summary>
    Protected Overrides Sub InitCommon(ByVal sysArgs As ISystemArguments)
        mSysArgs = sysArgs
        Me.objObjectEvents = mSysArgs.ObjectEvents
        ' A new Statistic is built only when Init did not supply one, so the overload path keeps
        ' the caller's object and its row map.
        If Me.BusinessObject Is Nothing Then Me.BusinessObject = New Statistic(sysArgs)
        Me.AllowEnforcedDelete = sysArgs.CoreApp.CurrentAppUser.IsTorvoviaUser
        ' LoadListControls suppresses auto refresh while it fills the combo and resets the
        ' selection, so the RefreshData below is the only load triggered here.
        LoadListControls()
        If EnableAutoDataLoading Then Me.RefreshData()
    End Sub

    <System.ComponentModel.Browsable(False), _
        System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property BusinessObject() As Statistic
        Get
            ' TryCast yields Nothing when DataObject holds something other than a Statistic,
            ' rather than throwing.
            Return TryCast(Me.DataObject, Statistic)
        End Get
        Set(ByVal value As Statistic)
            ' The setter rebuilds the row map, translating business field names to grid column
            ' captions. OnValidateGridRow relies on this map to place validation errors on the
            ' right column, and HandleGridSave writes back to the mapped "Concur Time Stamp"
            ' column.
            Me.DataObject = value
            If Not value Is Nothing Then
                With value
                    .DataRowMapReset()
                    .DataRowMapAdd("StatisticId", "ID")
                    .DataRowMapAdd("ConcurTimeStamp", "Concur Time Stamp")
                End With
            End If
        End Set
    End Property


    <System.ComponentModel.Browsable(False), _
        System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property DrillDownStatisticId() As Integer?
        Get
            ' An editor value of 0, which LoadListControls sets as the starting selection, is
            ' reported as no value so that no filter is applied. An empty editor also converts to
            ' 0 under CType and is treated the same way.
            If CType(CmbDrillDownStatisticId.EditValue, Integer) = 0 Then
                Return Nothing
            Else
                Return CType(CmbDrillDownStatisticId.EditValue, Integer)
            End If
        End Get
        Set(ByVal value As Integer?)
            ' Assigning Nothing clears the editor, which the getter then reads back as no value.
            CmbDrillDownStatisticId.EditValue = value
        End Set
    End Property

    ''' <summary>
    ''' Cached record behind DrillDownStatistic; it is reused across reads and reloaded only when
    ''' the selection changes.
    ''' </summary>
    Private mDrillDownStatistic As Statistic
    Public ReadOnly Property DrillDownStatistic() As Statistic
        Get
            ' Created lazily as a blank new record, so the ID comparison below has a defined
            ' starting point.
            If mDrillDownStatistic Is Nothing Then
                mDrillDownStatistic = New Statistic(mSysArgs)
                mDrillDownStatistic.AddNew()
            End If
            With mDrillDownStatistic
                ' The record is reloaded only when the cached ID and the selection differ. For
                ' example, cached ID 5 with selection 7 opens record 7. Cached ID 5 with nothing
                ' selected resets to a blank record. A blank record with nothing selected is kept
                ' as is.
                If (.ID Is Nothing AndAlso DrillDownStatisticId.HasValue) OrElse (.ID IsNot Nothing AndAlso CInt(.ID) <> DrillDownStatisticId.GetValueOrDefault()) Then
                    If Not DrillDownStatisticId.HasValue Then
                        .AddNew()
                    Else
                        Dim mResult As IMethodResult = .OpenRecord(DrillDownStatisticId)
                        If mResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            ' The cache is cleared before throwing, so the next read starts again
                            ' from a fresh record instead of a half-opened one.
                            mDrillDownStatistic = Nothing
                            Throw New ApplicationException("Unable to open Statistic record. " & mResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return mDrillDownStatistic
        End Get
    End Property
    Public Sub LoadListControls()
        ' The auto-refresh flag is saved and restored so that filling the combo and resetting it
        ' to 0 do not fire RefreshData through the EditValueChanged handler.
        Dim mAutoRefresh As Boolean = AutoRefreshOnFilterChanged
        AutoRefreshOnFilterChanged = False
        ControlLoadsModule.CmbStatisticIdLoad(mSysArgs, Me.CmbDrillDownStatisticId, Constants.addItemIndex.All)
        Me.DrillDownStatisticId = 0
        AutoRefreshOnFilterChanged = mAutoRefresh
    End Sub

    Private Sub StatisticListControl_FetchGridArguments(ByVal sender As Object, ByVal gridRefreshArgs As GridRefreshArguments) Handles Me.FetchGridArguments
        ' Builds the filter for each refresh. An equality condition on DrillDownStatisticId is
        ' added only for a non-zero selection; otherwise the filter is left empty and all rows are
        ' fetched.
        Dim mFilterArgs As New Statistic.FilterArguments
        With mFilterArgs
            If Me.DrillDownStatisticId.HasValue Then
                If (Me.DrillDownStatisticId.Value <> 0) Then
                    .DrillDownStatisticId("=") = Me.DrillDownStatisticId.Value
                End If
            End If
        End With
        gridRefreshArgs.FilterArgs = mFilterArgs
    End Sub

    Public Overrides Sub RefreshData()
        ' Skipped while HandleGridSave is writing rows, so the grid's data source is not replaced
        ' during the save loop.
        If GridUpdateInProgress Then Exit Sub
        Try
            If Not GridView Is Nothing AndAlso Not CustomLayoutLoaded Then GridView.Columns.Clear()
            MyBase.RefreshData()
        Catch ex As Exception
            ' Errors are shown to the user here and are not passed on to the caller.
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub


    Public Function SaveChanges() As Boolean
        ' The return value is HandleGridSave's result: True when all pending rows were saved or
        ' there was nothing to save.
        Return Me.HandleGridSave()
    End Function

    Public Overrides Sub EditRecordShow(ByVal sender As Object, ByVal e As EditRecordShowArguments)
        Dim mKeyID As Integer
        Try
            ' The current drill-down selection is passed as a default so that a new record opened
            ' from this list starts with that filter value.
            Dim mDefaultValues As New List(Of DefaultValue)
            mDefaultValues.Add(New DefaultValue("DrillDownStatisticId", Me.DrillDownStatisticId))
            ' No key means a new record; mKeyID is still 0 when passed to OpenForm.
            If e.KeyValues Is Nothing Then
                Dim mEditForm As New StatisticEdit(mSysArgs)
                mEditForm.SourceGridView = Me.GridView
                mEditForm.OpenForm(mKeyID, mDefaultValues)
                mEditForm.UIHasErrors()
            Else
                ' Keys arrive either as a list, whose first element is used, or as a single value.
                If TypeOf (e.KeyValues) Is IList Then
                    mKeyID = CType(CType(e.KeyValues, IList)(0), Integer)
                Else
                    mKeyID = CType(e.KeyValues, Integer)
                End If
                ' If an edit form for the same id is already open, it is restored and brought to
                ' the front, and the method returns without opening a second form.
                For Each mForm As Form In System.Windows.Forms.Application.OpenForms
                    If mForm.Name = "StatisticEdit" AndAlso Not mForm.IsDisposed Then
                        Dim mFormEditor As StatisticEdit = CType(mForm, StatisticEdit)
                        If CType(mFormEditor.Id, Integer) = mKeyID Then
                            With mFormEditor
                                .SourceGridView = Me.GridView
                                If .WindowState = System.Windows.Forms.FormWindowState.Minimized Then .WindowState = System.Windows.Forms.FormWindowState.Normal
                                .Visible = True : .BringToFront()
                            End With
                            Exit Sub
                        End If
                    End If
                Next
                ' No open form matched, so a new editor is opened for the key.
                Dim mEditForm As New StatisticEdit(mSysArgs)
                mEditForm.SourceGridView = Me.GridView
                mEditForm.OpenForm(mKeyID, mDefaultValues)
            End If

        Catch ex As Exception
            mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)
        End Try

    End Sub

    Public Overrides Sub DeleteRecordShow(ByVal sender As Object, ByVal e As DeleteRecordShowArguments)

        Dim mMethodResult As IMethodResult
        Dim mCaption As String = "Delete Statistic Record"
        Dim mKeyIds As List(Of Object)
        ' A list of keys is taken as is, and an empty list only warns. A single key is wrapped in
        ' a one-element list so the steps below handle both cases alike.
        If TypeOf (e.KeyValues) Is IList Then
            mKeyIds = CType(e.KeyValues, List(Of Object))
            If mKeyIds.Count = 0 Then
                MessageBoxShowWarn("No records have been selected", "Delete Statistic record(s)")
                Exit Sub
            End If
        Else
            mKeyIds = New List(Of Object)
            mKeyIds.Add(e.KeyValues)
        End If

        ' The PERMANENTLY wording appears only when enforced delete is allowed and deleted rows
        ' are visible. This is the same condition passed as the last argument to
        ' DeleteRecordsByIds.
        Dim mPermDel As String = ""
        If AllowEnforcedDelete AndAlso Not HideDeleted Then
            mPermDel = "Do you want to PERMANENTLY "
        End If

        ' Button2 makes No the default answer.
        If MessageBoxShow(String.Format("{0} Delete the {1} selected Statistic record(s)?", mPermDel, mKeyIds.Count.ToString), _
                          "Delete Statistic Records", _
                               MessageBoxButtons.YesNo, _
                               MessageBoxIcon.Question, _
                               MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then Exit Sub

        ' Each id that still exists is pre-checked before anything is deleted; ids that no longer
        ' exist are skipped. A warning that carries an error message aborts the delete. A warning
        ' with only a warning message asks the user whether to continue. Any other non-success
        ' result shows the error and aborts.
        For Each mKeyId As Object In mKeyIds
            If BusinessObject.RecordExists(mKeyId) Then
                mMethodResult = BusinessObject.DeleteRecordOK(mKeyId)
                Select Case mMethodResult.Result
                    Case IMethodResult.MethodResultStatus.Success
                        'Continue
                    Case IMethodResult.MethodResultStatus.Warning
                        If Len(mMethodResult.ErrorMessage) > 0 Then
                            MessageBoxShowWarn(mMethodResult.ErrorMessage, mCaption)
                            Exit Sub
                        Else
                            If MessageBoxShow(String.Format("Warning: {0}{1}{2}Continue ?", vbNewLine, mMethodResult.WarningMessage, vbNewLine), _
                                                  "Remove Statistic Record", _
                                                       MessageBoxButtons.YesNo, _
                                                       MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                                Exit Sub
                            End If
                        End If
                    Case Else
                        mSysArgs.ShowErr(Me, mMethodResult)
                        Exit Sub
                End Select
            End If
        Next

        ' All ids are deleted in one call inside a notification cache. The cache is committed only
        ' after the delete notification is raised, and it is dropped on a failed result or an
        ' exception.
        Try
            objObjectEvents.CacheStart()
            mMethodResult = BusinessObject.DeleteRecordsByIds(mKeyIds.ToArray, False, True, AllowEnforcedDelete And Not HideDeleted)
            If mMethodResult.Result <> IMethodResult.MethodResultStatus.Success Then
                objObjectEvents.CacheDrop()
                mSysArgs.ShowErr(Me, mMethodResult)
            Else
                mSysArgs.ObjectEvents.ObjectChanged(BusinessObject.GetType.Name, IObjectEvents.zalbeRexAction.Delete, CType(mKeyIds, Object))
                System.Threading.Thread.Sleep(1000)
                objObjectEvents.CacheCommit()
                ' When deleted rows are hidden and the control tracks a deleted date, that date is
                ' moved to the server's current date.
                If Me.UsesDeletedDate And HideDeleted Then Me.DeletedDate = mSysArgs.GetServerDate()
            End If
        Catch ex As Exception
            objObjectEvents.CacheDrop()
            mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Fills a row the grid has just added. InitDataRow supplies the business defaults, and a
    ''' configured parent key gets -1 as a placeholder.
    ''' </summary>
    Private Sub StatisticListControl_InitNewRow(ByVal sender As Object, ByVal e As InitNewRowEventArgs) Handles Me.InitNewRow
        Try
            Dim mNewRow As DataRow = CType(sender, DevExpress.XtraGrid.Views.Base.ColumnView).GetDataRow(e.RowHandle)
            Me.BusinessObject.InitDataRow(mNewRow)
            If Len(ParentKeyColumnName) > 0 Then
                mNewRow(ParentKeyColumnName) = -1
            End If
            ' When nothing is selected the comparison yields Nothing, which If treats as False, so
            ' the column is left untouched.
            If Me.DrillDownStatisticId <> 0 Then
                mNewRow.Item("DrillDownStatisticId") = Me.DrillDownStatisticId
            End If
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Public Overrides Sub OnValidateGridRow(ByVal view As DevExpress.XtraGrid.Views.Grid.GridView, ByVal row As System.Data.DataRow, ByVal e As DevExpress.XtraGrid.Views.Base.ValidateRowEventArgs)
        Try
            Dim mResult As IMethodResult
            Dim mFieldName As String

            ' The database uniqueness check is switched off here; uniqueness is tested against the
            ' grid's own table by FetchListTestUnique below.
            Me.BusinessObject.SkipDbUniquesness = True


            ' Old column and row errors are cleared first, so only this pass's messages remain.
            view.ClearColumnErrors()
            row.ClearErrors()
            ' The row is loaded into the business object before validation; if loading fails, the
            ' row is marked invalid with that message.
            mResult = Me.BusinessObject.OpenDataRow(row)
            If mResult.Result <> IMethodResult.MethodResultStatus.Success Then
                e.Valid = False
                e.ErrorText = mResult.ErrorMessage
                Exit Sub
            End If
            Dim mValidateResults As List(Of IValidateRecordResult) = Me.BusinessObject.ValidateRecord()
            If Not Me.BusinessObject.FetchListTestUnique(CType(GridDatasource, DataTable), row) Then
                mValidateResults.Add(New ValidateRecordResult("StatisticId", "Record already exists."))
            End If
            If mValidateResults.Count > 0 Then
                e.Valid = False
                Dim mErrMsg As String = ""
                ' Each error is placed on its column as a warning when the column is visible.
                ' Otherwise it is added to the row's error text. For example, the duplicate
                ' message is filed under StatisticId, which the row map turns into the ID column;
                ' if that column is hidden, its VisibleIndex is negative and the message goes into
                ' the row text instead.
                For Each nValidateResult As ValidateRecordResult In mValidateResults
                    mFieldName = Me.BusinessObject.GetDataRowMapFieldName(nValidateResult.FieldName)
                    If Not view.Columns(mFieldName) Is Nothing Then
                        If view.Columns(mFieldName).VisibleIndex < 0 Then
                            mErrMsg = mErrMsg & nValidateResult.ErrorMessage & vbNewLine
                        Else
                            view.SetColumnError(view.Columns(mFieldName), nValidateResult.ErrorMessage, DevExpress.XtraEditors.DXErrorProvider.ErrorType.Warning)
                        End If
                    Else
                        mErrMsg = mErrMsg & nValidateResult.ErrorMessage & vbNewLine
                    End If
                Next
                e.ErrorText = mErrMsg
                row.RowError = mErrMsg
            Else
                e.ErrorText = ""
                e.Valid = True
            End If
        Catch ex As Exception
            ' Any exception leaves the row invalid, so HandleGridSave stops rather than saving it.
            e.Valid = False
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Public Overrides Function HandleGridSave() As Boolean
        Dim mDataTable As DataTable = Nothing
        Try
            ' The flag stops RefreshData and the object-changed handler from reacting to this
            ' save; the Finally block resets it on every exit path.
            GridUpdateInProgress = True
            Dim mMethodResult As IMethodResult
            ' Only a DataTable, or a DataView over one, can be saved; any other data source
            ' returns False.
            Select Case Me.Grid.DataSource.GetType.Name
                Case "DataTable"
                    mDataTable = CType(Me.Grid.DataSource, DataTable)
                Case "DataView"
                    mDataTable = CType(Me.Grid.DataSource, DataView).Table
                Case Else
                    mSysArgs.ShowErr(Me, "Grid Datasource is not able to be saved! (non Datatable)")
                    Return False
            End Select

            ' An empty table skips the loop and still returns True.
            If Not mDataTable Is Nothing AndAlso mDataTable.Rows.Count > 0 Then
                Me.objObjectEvents.CacheStart()


                ' Only added or modified rows are written; unchanged and deleted rows are passed
                ' over.
                For Each mRow As DataRow In mDataTable.Rows
                    Select Case mRow.RowState
                        Case DataRowState.Added, DataRowState.Modified
                            'Continue
                        Case Else
                            Continue For
                    End Select
                    'Ensure the Get ID and Parent ID are pointed at the correct row.
                    mMethodResult = Me.BusinessObject.OpenDataRow(mRow)
                    If mMethodResult.Result <> IMethodResult.MethodResultStatus.Success Then
                        objObjectEvents.CacheDrop()
                        mSysArgs.ShowErr(Me, mMethodResult)
                        Return False
                    End If

                    ' Each row is validated again with the full grid-row rules before saving. The
                    ' row handle 0 is only needed to build the arguments, and an invalid row drops
                    ' the cache and stops the save.
                    Dim mValidateRowEventArgs As New DevExpress.XtraGrid.Views.Base.ValidateRowEventArgs(0, mRow)
                    OnValidateGridRow(gvList, mRow, mValidateRowEventArgs)
                    If Not mValidateRowEventArgs.Valid Then
                        objObjectEvents.CacheDrop()
                        If Len(mValidateRowEventArgs.ErrorText) > 0 Then
                            mSysArgs.ShowErr(Me, mValidateRowEventArgs.ErrorText)
                        End If
                        Return False
                    End If

                    mMethodResult = Me.BusinessObject.SaveRecord()
                    Select Case mMethodResult.Result
                        Case IMethodResult.MethodResultStatus.Success
                            'Put the new ID and LastChanged values back to the grid
                            If Not mRow(0).Equals(Me.BusinessObject.ID) Then mRow(0) = Me.BusinessObject.ID
                            If Not mRow("Concur Time Stamp").Equals(Me.BusinessObject.ConcurTimeStamp) Then _
                               mRow("Concur Time Stamp") = Me.BusinessObject.ConcurTimeStamp
                            ' Accepting each row after its save marks it unchanged. After a later
                            ' failure, only the unsaved rows still count as pending.
                            mRow.AcceptChanges()
                        Case Else
                            objObjectEvents.CacheDrop()
                            mSysArgs.ShowErr(Me, mMethodResult)
                            Return False
                    End Select

                Next
                ' The whole table is accepted and the cached notifications for this object type
                ' are committed only after every pending row has saved.
                mDataTable.AcceptChanges()
                objObjectEvents.CacheObjectTypeCommit()
            End If
            Return True

        Catch ex As Exception
            objObjectEvents.CacheDrop()
            mSysArgs.ShowErr(Me, ex)
        Finally
            GridUpdateInProgress = False
        End Try

        ' Reached only when an exception was caught above.
        Return False
    End Function

    Private Sub objObjectEvents_evtObjectChanged(ByVal ObjectType As String, ByVal Action As Interfaces.IObjectEvents.zalbeRexAction, ByVal Values As Object) Handles objObjectEvents.evtObjectChanged
        Dim mFocusedRowHandle As Integer
        Try

            ' A disposed control can still receive the event, so it returns early.
            If Me.IsDisposed Then
                Exit Sub
            End If

            If GridUpdateInProgress Then
                Exit Sub ' Grid saves are handled differently...
            End If
            Select Case ObjectType
                Case "Statistic"
                    Select Case Action
                        Case IObjectEvents.zalbeRexAction.Insert, _
                             IObjectEvents.zalbeRexAction.Update
                            ' Insert and update notifications are ignored while the grid is
                            ' editable; otherwise CheckForChangesAndRefreshData reloads using the
                            ' changed values.
                            If Me.GridEditable Then Exit Sub
                            CheckForChangesAndRefreshData(Values, "")
                        Case IObjectEvents.zalbeRexAction.Delete
                            ' Deleted rows are removed by id and the focus is clamped to the last
                            ' remaining row. For example, with row 9 focused and 8 rows left, row
                            ' 7 is selected.
                            With gvList
                                mFocusedRowHandle = .FocusedRowHandle
                                BaseRowRemoveById(Values, "")
                                If mFocusedRowHandle > (.RowCount - 1) Then mFocusedRowHandle = .RowCount - 1
                                .SelectRow(mFocusedRowHandle)
                            End With
                        ' An undelete triggers the full change check with no specific values.
                        Case IObjectEvents.zalbeRexAction.Undelete
                            CheckForChangesAndRefreshData()
                        Case Else
                            'Do Nothing
                    End Select
            End Select

        Catch ex As Exception
            mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)
        End Try
    End Sub


    Private Sub objObjectEvents_evtSendMessage(ByVal MessageId As Long, ByVal Message As Object) Handles objObjectEvents.evtSendMessage
    End Sub

    Private Function GetReportCriteria() As String


        Dim mCriteria As String = ""
        ' Produces text such as "Drill Down=<combo text>;   " for the printed criteria line.
        mCriteria = mCriteria & "Drill Down=" & Trim(CmbDrillDownStatisticId.Text) & ";   "
        Return mCriteria

    End Function

    Public Overrides Sub PrintGrid(ByVal previewFirst As Boolean)

        Dim mBeforeGridPrintArgs As New BeforeGridPrintEventArguments
        Try
            mBeforeGridPrintArgs.Title = "Statistic List"
            mBeforeGridPrintArgs.SubTitle = ""
            mBeforeGridPrintArgs.Criteria = Me.GetReportCriteria
            mBeforeGridPrintArgs.UserName = mSysArgs.AppUserName
            mBeforeGridPrintArgs.FooterText = ""
            ' Landscape is chosen when the view has more than four columns; hidden columns are
            ' counted too.
            mBeforeGridPrintArgs.Landscape = Me.GridView.Columns.Count > 4
            Me.BasePrintGrid(previewFirst, mBeforeGridPrintArgs)

        Catch ex As Exception
            mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)
        End Try

    End Sub

    Private Sub StatisticListControl_ReactivateDeleted(ByVal value As Object) Handles Me.ReactivateDeleted
        Try
            Dim mUnDeleteBusinessObject As Statistic = Me.BusinessObject
            If TypeOf (value) Is IList Then
                For Each nObjectKeyValue As Object In CType(value, List(Of Object))
                Next

            End If

        Catch ex As Exception
            mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Refreshes only when auto refresh is on, matching the combo handler below.
    ''' </summary>
    Private Sub StatisticListControl_DeletedDateChanged(ByVal value As Date) Handles Me.DeletedDateChanged
        Try
            If AutoRefreshOnFilterChanged Then Me.RefreshData()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    ''' <summary>
    ''' LoadListControls turns auto refresh off while it fills the combo, so the value changes made
    ''' there do not reload the grid.
    ''' </summary>
    Private Sub CmbDrillDownStatisticId_EditValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbDrillDownStatisticId.EditValueChanged
        Try
            If AutoRefreshOnFilterChanged Then Me.RefreshData()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub StatisticListControl_AfterRefreshData(ByVal sender As Object) Handles Me.AfterRefreshData
        ' Columns are set up only when no custom layout was loaded. BeginUpdate is paired with
        ' EndUpdate in Finally, so the view is redrawn even after an error.
        If GridView IsNot Nothing AndAlso Not CustomLayoutLoaded Then
            With Me.GridView
                Try
                    .BeginUpdate()
                    If .Columns.Count > 0 Then
                        ' Column 0 is the key column, which HandleGridSave overwrites with the
                        ' saved ID; it is hidden with the timestamp, drill-down and query columns.
                        .Columns(0).Visible = False
                        .Columns("Concur Time Stamp").Visible = False
                        .Columns("DrillDownStatisticId").Visible = False
                        .Columns("Query").Visible = False

                        ' The Type column gets a lookup editor filled with statistic types, so
                        ' stored type values display through that lookup.
                        Dim mColumnEditLookUpType As New DevExpress.XtraEditors.Repository.RepositoryItemLookUpEdit
                        ControlLoadsModule.CmbStatisticTypeIdLoad(mSysArgs, mColumnEditLookUpType, Constants.addItemIndex.All, Now)
                        .Columns("Type").ColumnEdit = mColumnEditLookUpType
                        ' Set the styles for each grid column
                        If GridEditable Then
                            ' In editable mode every visible column is made editable; hidden
                            ' columns keep their defaults.
                            For Each nColumn As GridColumn In .Columns
                                If nColumn.Visible Then
                                    Dim mColumnName As String = nColumn.FieldName
                                    nColumn.OptionsColumn.AllowEdit = True
                                End If
                            Next
                        End If
                        Dim mParentKeyColumnName As String = ParentKeyColumnName
                        VisibleColumnIndexesReset()

                        'Get rid of the focus on invisible columns
                        If .FocusedColumn IsNot Nothing Then
                            ' If the focused column is hidden, focus moves to the first visible
                            ' column that accepts focus.
                            If .FocusedColumn.VisibleIndex < 0 Then
                                For Each nColumn As GridColumn In .VisibleColumns
                                    If nColumn.OptionsColumn.AllowFocus Then
                                        .FocusedColumn = nColumn
                                        Exit For
                                    End If
                                Next
                            End If
                        End If

                        ' Alignments are first set by data type, then every cell and header is set
                        ' to Near (left) alignment.
                        UIHelper.XtraGridViewSetAllGridColumnAlignsByDataType(GridView)
                        .BestFitColumns()
                        For Each nColumn As GridColumn In .Columns
                            nColumn.AppearanceCell.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Near
                            nColumn.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Near
                        Next

                        ' The layout is loaded after the default setup, so any settings it applies
                        ' land on top of those defaults.
                        Me.LoadGridLayout(mSysArgs)
                    End If

                Catch ex As Exception
                    mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)
                Finally

                    .EndUpdate()
                End Try
            End With
        End If
    End Sub


End Class
