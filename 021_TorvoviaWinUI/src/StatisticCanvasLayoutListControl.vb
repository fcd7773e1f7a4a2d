' A list control shows StatisticCanvasLayout records in a DevExpress grid, filtered by the app
' user picked in CmbAppUserId, and lets the user open, delete, save and print them. Init stores
' the business object and calls InitCommon, which loads the user combo and refreshes the grid when
' auto loading is on. Each refresh raises FetchGridArguments to build the filter and
' AfterRefreshData to hide and size columns. Inline grid edits are written back by HandleGridSave,
' which reruns OnValidateGridRow on each changed row before saving it. Deletes and saves are
' wrapped in the objObjectEvents cache, which is started before the writes and then committed or
' dropped, and change events raised elsewhere update the grid or the user combo.
Imports Torvovia.Core
Imports Torvovia.Interfaces

Partial Public Class StatisticCanvasLayoutListControl
    Inherits Torvovia.WinUI.BaseListControl

    ''' <summary>
    ''' Entry point: the business object must have SysArgs already set. It becomes the data object
    ''' before InitCommon runs, so InitCommon does not replace it with a new one.
    ''' </summary>
    Public Overloads Sub Init(businessObject As StatisticCanvasLayout)
        If businessObject Is Nothing Then Throw New ArgumentNullException("businessObject")
        If businessObject.SysArgs Is Nothing Then Throw New NullReferenceException("SysArgs property of business object is not set")
        Me.BusinessObject = businessObject
        InitCommon(businessObject.SysArgs)
    End Sub

    ''' <summary>
    ''' mSysArgs is assigned first because LoadListControls and RefreshData both read it. A missing
    ''' business object is created here, so later grid events always have one to work with.
    ''' </summary>
    Protected Overrides Sub InitCommon(sysArgs As Interfaces.ISystemArguments)
        mSysArgs = sysArgs
        If Me.BusinessObject Is Nothing Then Me.BusinessObject = New StatisticCanvasLayout(sysArgs)
        ' Enforced deletion is granted only to users flagged IsTorvoviaUser.
        Me.AllowEnforcedDelete = sysArgs.CoreApp.CurrentAppUser.IsTorvoviaUser
        ' Loading the combo resets AppUserId to 0, so the first refresh lists the layouts of all
        ' users.
        LoadListControls()
        If EnableAutoDataLoading Then RefreshData()
    End Sub

    ''' <summary>
    ''' Typed view over the base DataObject; it returns Nothing rather than throwing when the data
    ''' object is of another type.
    ''' </summary>
    <ComponentModel.Browsable(False)> _
    <ComponentModel.DesignerSerializationVisibility( _
        ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Shadows Property BusinessObject As StatisticCanvasLayout
        Get
            If TypeOf Me.DataObject Is StatisticCanvasLayout Then
                Return CType(Me.DataObject, StatisticCanvasLayout)
            Else
                Return Nothing
            End If
        End Get
        Set(value As StatisticCanvasLayout)
            Me.DataObject = value
            ' Setting Nothing clears the data object and skips the column map.
            If value Is Nothing Then Exit Property
            With value
                ' The map pairs business field names with grid column captions. OnValidateGridRow
                ' uses it through GetDataRowMapFieldName to find the grid column for a validation
                ' error, and HandleGridSave writes the stamp back through the "Concur Time Stamp"
                ' caption.
                .DataRowMapReset()
                .DataRowMapAdd("StatisticCanvasLayoutId", "ID")
                .DataRowMapAdd("ConcurTimeStamp", "Concur Time Stamp")
            End With
        End Set
    End Property

    ''' <summary>
    ''' Reads and writes the combo's edit value directly; a value of 0 means no user filter
    ''' everywhere in this control.
    ''' </summary>
    <ComponentModel.Browsable(False)> _
    <ComponentModel.DesignerSerializationVisibility( _
       ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Shadows Property AppUserId As Integer
        Get
            Return CInt(CmbAppUserId.EditValue)
        End Get
        Set(value As Integer)
            CmbAppUserId.EditValue = value
        End Set
    End Property

    ''' <summary>
    ''' Created on first read and then kept in step with the combo: each read compares the cached
    ''' record's ID with AppUserId and reloads only when they differ.
    ''' </summary>
    Private mAppUser As AppUser
    Public ReadOnly Property AppUser As AppUser
        Get
            If mAppUser Is Nothing Then
                mAppUser = New AppUser(Me.mSysArgs)
                mAppUser.AddNew()
            End If
            With mAppUser
                ' Example: with cached ID 5 and combo value 0, the cached object becomes a blank
                ' new record; with combo value 7, record 7 is opened. If the open fails, the cache
                ' is cleared so the next read starts over, and the error text names the record
                ' class.
                If CInt(.ID) <> AppUserId Then
                    If AppUserId = 0 Then
                        .AddNew()
                    Else
                        Dim res As Interfaces.IMethodResult = .OpenRecord(AppUserId)
                        If res.Result <> IMethodResult.MethodResultStatus.Success Then
                            mAppUser = Nothing
                            Throw New ApplicationException(
                                "Unable to open " & .ClassNameAsWords & " record. " & res.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return mAppUser
        End Get
    End Property

    ''' <summary>
    ''' Fills the combo through the shared loader with no extra leading item, passing the current
    ''' DeletedDate.
    ''' </summary>
    Private Sub AppUserIdControlLoad()
        ControlLoadsModule.CmbAppUserIdLoad(mSysArgs, Me.CmbAppUserId,
                                            Interfaces.Constants.addItemIndex.None,
                                            Me.DeletedDate)
    End Sub

    ''' <summary>
    ''' Auto refresh on filter change is switched off while the combo is reloaded and reset, so
    ''' setting AppUserId to 0 does not start RefreshData from EditValueChanged. The earlier setting
    ''' is restored afterwards.
    ''' </summary>
    Public Overloads Sub LoadListControls()

        Dim prevAutoRefresh As Boolean = Me.AutoRefreshOnFilterChanged
        Me.AutoRefreshOnFilterChanged = False

        Me.AppUserIdControlLoad()
        Me.AppUserId = 0

        Me.AutoRefreshOnFilterChanged = prevAutoRefresh

    End Sub

    ''' <summary>
    ''' Raised during a refresh to supply the grid filter. With AppUserId 0 the filter arguments
    ''' stay empty and all records load; otherwise only records whose AppUserId equals the combo
    ''' value load.
    ''' </summary>
    Private Sub StatisticCanvasLayoutListControl_FetchGridArguments(sender As Object, gridRefreshArgs As GridRefreshArguments) Handles Me.FetchGridArguments
        Dim filterArgs As New StatisticCanvasLayout.FilterArguments()
        With filterArgs
            If Me.AppUserId <> 0 Then
                .AppUserId("=") = Me.AppUserId
            End If
        End With
        gridRefreshArgs.FilterArgs = filterArgs
    End Sub

    ''' <summary>
    ''' Skipped while HandleGridSave runs, so a save cannot reload the table it is walking. When no
    ''' custom layout is loaded, the columns are cleared before the base refresh, and
    ''' AfterRefreshData then hides and sizes the new set.
    ''' </summary>
    Public Overrides Sub RefreshData()
        If Me.GridUpdateInProgress Then Exit Sub
        Try
            If Me.GridView IsNot Nothing AndAlso Not Me.CustomLayoutLoaded Then
                Me.GridView.Columns.Clear()
            End If
            MyBase.RefreshData()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Public wrapper that lets callers save pending grid edits; it returns the result of
    ''' HandleGridSave.
    ''' </summary>
    Public Function SaveChanges() As Boolean
        Return HandleGridSave()
    End Function

    ''' <summary>
    ''' A new record opens an edit form with key 0 and the current user filter as the AppUserId
    ''' default. For an existing record, the key is the first item of a list or the value itself.
    ''' </summary>
    Public Overrides Sub EditRecordShow(sender As System.Object, e As EditRecordShowArguments)
        Try
            Dim keyVal As Integer
            Dim frmEdit As StatisticCanvasLayoutEdit
            keyVal = 0
            Dim defaultList As New List(Of DefaultValue)
            defaultList.Add(New DefaultValue("AppUserId", AppUserId))
            If e.KeyValues Is Nothing Then
                frmEdit = New StatisticCanvasLayoutEdit(mSysArgs)
                frmEdit.SourceGridView = GridView
                frmEdit.OpenForm(0, defaultList)
                frmEdit.UIHasErrors()
            Else
                If TypeOf e.KeyValues Is IList Then
                    keyVal = CInt(CType(e.KeyValues, IList)(0))
                Else
                    keyVal = CInt(e.KeyValues)
                End If
                ' Matching on form name and then on Id restores and brings forward an open,
                ' undisposed edit form for the same key instead of opening a second one; edit
                ' forms for other records stay open alongside it.
                For Each frm As Form In System.Windows.Forms.Application.OpenForms
                    If frm.Name = "StatisticCanvasLayoutEdit" Then
                        If frm.IsDisposed Then Continue For
                        frmEdit = CType(frm, StatisticCanvasLayoutEdit)
                        If CInt(frmEdit.Id) = keyVal Then
                            With frmEdit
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
                Next
                frmEdit = New StatisticCanvasLayoutEdit(mSysArgs)
                frmEdit.SourceGridView = GridView
                frmEdit.OpenForm(keyVal, defaultList)
            End If
        Catch ex As Exception
            mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Accepts one key or a list of keys, and an empty list only shows a warning. After the user
    ''' confirms, every existing record is checked with DeleteRecordOK before any is deleted, so a
    ''' failure stops the whole batch with nothing removed.
    ''' </summary>
    Public Overrides Sub DeleteRecordShow(sender As Object, e As DeleteRecordShowArguments)
        Dim methodName As String = "Delete Statistic Canvas Layout Record"
        Dim keyValues As List(Of Object)
        If TypeOf e.KeyValues Is IList Then
            keyValues = CType(e.KeyValues, List(Of Object))
            If keyValues.Count = 0 Then
                MessageBoxShowWarn("No records have been selected",
                    "Delete Statistic Canvas Layout record(s)")
                Exit Sub
            End If
        Else
            keyValues = New List(Of Object)
            keyValues.Add(e.KeyValues)
        End If
        Dim strPrompt As String = ""
        ' The PERMANENTLY wording appears only when enforced delete is allowed and deleted rows
        ' are shown, which is the same condition passed as the last argument of
        ' DeleteRecordsByIds.
        If Me.AllowEnforcedDelete AndAlso Not Me.HideDeleted Then
            strPrompt = "Do you want to PERMANENTLY "
        End If
        If Me.MessageBoxShow(
                $"{strPrompt} Delete the {keyValues.Count.ToString} selected Statistic Canvas Layout record(s)?",
                "Delete Statistic Canvas Layout Records", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.No Then _
             Exit Sub
        Dim methodResult As Interfaces.IMethodResult
        ' Keys for records that no longer exist are skipped here but are still passed to
        ' DeleteRecordsByIds. A Warning that carries an error message aborts; a Warning without
        ' one asks the user, and No aborts the batch.
        For Each primaryKeyValue As Object In keyValues
            If BusinessObject.RecordExists(primaryKeyValue) Then
                methodResult = BusinessObject.DeleteRecordOK(primaryKeyValue)
                Select Case methodResult.Result
                    Case IMethodResult.MethodResultStatus.Success
                        Continue For
                    Case IMethodResult.MethodResultStatus.Warning
                        If Len(methodResult.ErrorMessage) > 0 Then
                            MessageBoxShowErr(methodResult.ErrorMessage, methodName)
                            Exit Sub
                        Else
                            If MessageBoxShow($"Warning: {vbNewLine}{methodResult.WarningMessage}{vbNewLine}Continue ?", "Remove Statistic Canvas Layout Record", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
                                Exit Sub
                            Else
                                Continue For
                            End If
                        End If
                    Case Else
                        mSysArgs.ShowErr(Me, methodResult)
                        Exit Sub
                End Select
            End If
        Next
        ' The delete and its RecordDeleted2 notification are cached and committed only if the
        ' delete succeeded; a failure result or an exception drops the cache.
        Try
            objObjectEvents.CacheStart()
            methodResult = BusinessObject.DeleteRecordsByIds(keyValues.ToArray, False, True, Me.AllowEnforcedDelete And Not Me.HideDeleted)
            If methodResult.Result <> IMethodResult.MethodResultStatus.Success Then
                objObjectEvents.CacheDrop()
                mSysArgs.ShowErr(Me, methodResult)
                Exit Sub
            End If
            mSysArgs.ObjectEvents.ObjectChanged(BusinessObject.GetType.Name, Interfaces.IObjectEvents.zalbeRexAction.RecordDeleted2, keyValues)

            Threading.Thread.Sleep(1000) 'Sleep for 1 sec to allow caching before commit

            objObjectEvents.CacheCommit()

            If Me.UsesDeletedDate And Me.HideDeleted Then
                Me.DeletedDate = mSysArgs.GetServerDate
            End If

        Catch ex As Exception
            objObjectEvents.CacheDrop()
            mSysArgs.ShowErr(Me, Me.GetType.Name & " ." &
                System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Fills a new grid row with the business object's defaults. A parent key column, when one is
    ''' named, gets -1, and a selected user is copied in so the new row matches the current filter.
    ''' </summary>
    Private Sub StatisticCanvasLayoutListControl_InitNewRow(sender As Object, e As DevExpress.XtraGrid.Views.Grid.InitNewRowEventArgs) Handles Me.InitNewRow
        Try
            Dim nRow As DataRow = CType(sender, DevExpress.XtraGrid.Views.Base.ColumnView).GetDataRow(e.RowHandle)
            BusinessObject.InitDataRow(nRow)
            If Len(ParentKeyColumnName) > 0 Then
                nRow(Me.ParentKeyColumnName) = -1
            End If
            If AppUserId <> 0 Then
                nRow("AppUserId") = AppUserId
            End If
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Runs for grid row validation and is also called by HandleGridSave. The row is loaded into
    ''' the shared business object, validated, and checked for a duplicate against the grid's own
    ''' table, with the database uniqueness check skipped.
    ''' </summary>
    Public Overrides Sub OnValidateGridRow(view As DevExpress.XtraGrid.Views.Grid.GridView, row As System.Data.DataRow, e As DevExpress.XtraGrid.Views.Base.ValidateRowEventArgs)
        Try
            BusinessObject.SkipDbUniquesness = True
            view.ClearColumnErrors()
            row.ClearErrors()
            Dim methodResult As Interfaces.IMethodResult = BusinessObject.OpenDataRow(row)
            If methodResult.Result <> IMethodResult.MethodResultStatus.Success Then
                e.Valid = False
                e.ErrorText = methodResult.ErrorMessage
                Exit Sub
            End If
            Dim validateResults As List(Of Interfaces.IValidateRecordResult) = BusinessObject.ValidateRecord
            If Not BusinessObject.FetchListTestUnique(CType(GridDatasource, DataTable), row) Then
                validateResults.Add(New ValidateRecordResult("StatisticCanvasLayoutId", "Record already exists."))
            End If
            Dim strFieldName As String
            If validateResults.Count > 0 Then
                e.Valid = False
                Dim strMsg As String = ""
                ' Errors on visible columns are shown as column warnings, while errors for hidden
                ' or unmapped fields are joined into the row error text. Example: a duplicate
                ' error on StatisticCanvasLayoutId maps to the "ID" column; if that column is
                ' hidden, its VisibleIndex is -1 and the message joins the row text.
                For Each result As ValidateRecordResult In validateResults
                    strFieldName = BusinessObject.GetDataRowMapFieldName(result.FieldName)
                    If view.Columns(strFieldName) IsNot Nothing Then
                        If view.Columns(strFieldName).VisibleIndex < 0 Then
                            strMsg &= result.ErrorMessage & vbNewLine
                        Else
                            view.SetColumnError(view.Columns(strFieldName), result.ErrorMessage, DevExpress.XtraEditors.DXErrorProvider.ErrorType.Warning)
                        End If
                    Else
                        strMsg &= result.ErrorMessage & vbNewLine
                    End If
                Next
                e.ErrorText = strMsg
                row.RowError = strMsg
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
    ''' GridUpdateInProgress blocks RefreshData and change-event handling during the save, and
    ''' Finally clears it. Only a DataTable or DataView source is accepted, and an empty table
    ''' counts as success.
    ''' </summary>
    Public Overrides Function HandleGridSave() As Boolean

        Dim objDataTable As DataTable = Nothing
        Dim dtv As DataView

        Try

            Me.GridUpdateInProgress = True

            Select Case Me.Grid.DataSource.GetType.Name
                Case "DataTable"
                    objDataTable = CType(Grid.DataSource, DataTable)
                Case "DataView"
                    dtv = CType(Grid.DataSource, DataView)
                    objDataTable = dtv.Table
                Case Else
                    mSysArgs.ShowErr(Me, "Grid Datasource is not able to be saved! (non Datatable)")
                    Return False
            End Select

            If objDataTable Is Nothing OrElse objDataTable.Rows.Count = 0 Then
                Return True 'Nothing to save  !
            End If

            objObjectEvents.CacheStart()

            Dim methodResult As Interfaces.IMethodResult
            ' Added and modified rows are loaded, revalidated and saved one at a time, and
            ' unchanged and deleted rows are skipped. The first failure drops the cache and
            ' returns False; rows saved before it keep their accepted state.
            For Each objDataRow As DataRow In objDataTable.Rows
                Select Case objDataRow.RowState
                    Case DataRowState.Added, DataRowState.Modified
                        methodResult = BusinessObject.OpenDataRow(objDataRow)
                        If methodResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            objObjectEvents.CacheDrop()
                            mSysArgs.ShowErr(Me, methodResult)
                            Return False
                        End If
                    Case DataRowState.Deleted
                        Continue For
                    Case Else
                        Continue For
                End Select
                ' A fresh event argument is used so that the Valid flag and ErrorText set by the
                ' validation can be read back here.
                Dim delegateEvent As DevExpress.XtraGrid.Views.Base.ValidateRowEventArgs = New DevExpress.XtraGrid.Views.Base.ValidateRowEventArgs(0, objDataRow)
                OnValidateGridRow(gvList, objDataRow, delegateEvent)
                If Not delegateEvent.Valid Then
                    objObjectEvents.CacheDrop()
                    If Len(delegateEvent.ErrorText) > 0 Then
                        mSysArgs.ShowErr(Me, delegateEvent.ErrorText)
                    End If
                    Return False
                End If

                methodResult = BusinessObject.SaveRecord
                Select Case methodResult.Result
                    Case IMethodResult.MethodResultStatus.Success
                        ' The key and concurrency stamp returned by the save are copied back into
                        ' the row, so a new row gets its database ID and later saves carry the
                        ' current stamp. AcceptChanges then marks the row as unchanged.
                        If Not (objDataRow(0).Equals(BusinessObject.ID)) Then
                            objDataRow(0) = BusinessObject.ID
                        End If
                        If Not objDataRow("Concur Time Stamp").Equals(BusinessObject.ConcurTimeStamp) Then
                            objDataRow("Concur Time Stamp") = BusinessObject.ConcurTimeStamp
                        End If
                        objDataRow.AcceptChanges()
                    Case Else
                        objObjectEvents.CacheDrop()
                        mSysArgs.ShowErr(Me, methodResult)
                        Return False
                End Select

            Next

            ' The cache is committed by object type only after every changed row has passed.
            objDataTable.AcceptChanges()
            objObjectEvents.CacheObjectTypeCommit()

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
    ''' Does nothing when a saved custom layout is in use. Otherwise it hides the first column,
    ''' AppUserId, the App User name when a user filter makes it redundant, and the stamp; in an
    ''' editable grid, every visible column allows editing. Focus moves off a hidden column to the
    ''' first focusable visible one, and then columns are aligned, best-fitted and LoadGridLayout is
    ''' applied.
    ''' </summary>
    Private Sub StatisticCanvasLayoutListControl_AfterRefreshData(sender As Object) Handles Me.AfterRefreshData

        If Me.GridView Is Nothing OrElse Me.CustomLayoutLoaded Then Exit Sub

        Try
            With Me.GridView
                .BeginUpdate()
                Dim sl As New List(Of String)
                ' Exit Try still runs Finally, so EndUpdate is always paired with BeginUpdate.
                If .Columns.Count = 0 Then
                    Exit Try
                End If
                sl.Add(.Columns(0).FieldName)
                sl.Add("AppUserId")
                If Me.AppUserId <> 0 Then
                    sl.Add("App User")
                End If
                sl.Add("Concur Time Stamp")
                For Each columnName As String In sl
                    UIHelper.DevExpressGrid.HideGridColumn(Me.GridView, columnName)
                Next
                If Me.GridEditable Then
                    For Each objColumn As DevExpress.XtraGrid.Columns.GridColumn In .Columns
                        If objColumn.Visible Then
                            Dim strColumnName As String = objColumn.FieldName
                            objColumn.OptionsColumn.AllowEdit = True
                        End If
                    Next
                End If
                ' When the control is a child list keyed by AppUserId, both user columns are
                ' hidden whatever the filter is.
                Select Case Me.ParentKeyColumnName
                    Case "AppUserId"
                        .Columns("AppUserId").Visible = False
                        .Columns("App User").Visible = False
                End Select
                Me.VisibleColumnIndexesReset()
                If .FocusedColumn IsNot Nothing AndAlso .FocusedColumn.VisibleIndex < 0 Then
                    For Each gridCol As DevExpress.XtraGrid.Columns.GridColumn In .VisibleColumns
                        If gridCol.OptionsColumn.AllowFocus Then
                            .FocusedColumn = gridCol
                            Exit For
                        End If
                    Next
                End If
                UIHelper.XtraGridViewSetAllGridColumnAlignsByDataType(Me.GridView)
                .OptionsView.ColumnAutoWidth = False
                .BestFitColumns()
                Me.LoadGridLayout(mSysArgs)
            End With
        Catch ex As Exception
            mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)
        Finally
            Me.GridView.EndUpdate()
        End Try

    End Sub

    ''' <summary>
    ''' Handles changes raised by other code. Events are ignored after disposal or during a save,
    ''' and they are passed to the UI thread before the grid is touched. Inserts and updates do not
    ''' reload an editable grid.
    ''' </summary>
    Private Sub objObjectEvents_evtObjectChanged(ObjectType As String, Action As Interfaces.IObjectEvents.zalbeRexAction, Values As Object) Handles objObjectEvents.evtObjectChanged

        If Me.IsDisposed Then Exit Sub

        Try

            If Me.GridUpdateInProgress Then Exit Sub

            If Me.InvokeRequired Then
                Me.Invoke(Sub() objObjectEvents_evtObjectChanged(ObjectType, Action, Values))

                Exit Sub
            End If

            Select Case ObjectType
                Case "StatisticCanvasLayout"
                    Select Case Action
                        Case Interfaces.IObjectEvents.zalbeRexAction.RecordInserted,
                             Interfaces.IObjectEvents.zalbeRexAction.RecordUpdated
                            If Me.GridEditable Then
                                Exit Sub
                            Else
                                Me.CheckForChangesAndRefreshData(Values, "")
                            End If
                        ' Example: with 10 rows and the last one (handle 9) focused, removing it
                        ' leaves 9 rows, so the selection moves to handle 8.
                        Case Interfaces.IObjectEvents.zalbeRexAction.RecordDeleted2
                            With Me.gvList
                                Dim prevHandle As Integer = .FocusedRowHandle
                                Me.BaseRowRemoveById(Values, "")
                                If prevHandle > .RowCount - 1 Then
                                    prevHandle = .RowCount - 1
                                End If
                                .SelectRow(prevHandle)
                            End With
                        Case Interfaces.IObjectEvents.zalbeRexAction.RefreshAll
                            Me.CheckForChangesAndRefreshData()
                    End Select
                ' A change to user records reloads the combo so its list stays current.
                Case "AppUser"
                    Me.AppUserIdControlLoad()
            End Select
        Catch ex As Exception
            mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)
        End Try

    End Sub

    Private Sub objObjectEvents_evtSendMessage(MessageId As Long, Message As Object) Handles objObjectEvents.evtSendMessage
        If Me.IsDisposed Then Exit Sub
    End Sub

    ''' <summary>
    ''' Criteria text for the printed report, built from the text the combo displays.
    ''' </summary>
    Private Function GetReportCriteria() As String
        Dim strCriteria As String = ""
        strCriteria = strCriteria &
            "App User=" & Trim(Me.CmbAppUserId.Text) & ";   "
        Return strCriteria
    End Function

    ''' <summary>
    ''' More than four grid columns, hidden ones included, switch printing to landscape.
    ''' </summary>
    Public Overrides Sub PrintGrid(previewFirst As Boolean)
        Dim g As New BeforeGridPrintEventArguments
        Try
            g.Title = "Statistic Canvas Layout List"
            g.SubTitle = ""
            g.Criteria = GetReportCriteria()
            g.UserName = mSysArgs.AppUserName
            g.FooterText = ""
            g.Landscape = Me.GridView.Columns.Count > 4
            BasePrintGrid(previewFirst, g)
        Catch ex As Exception
            mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    Private Sub StatisticCanvasLayoutListControl_ReactivateDeleted(value As Object) Handles Me.ReactivateDeleted
        Try
            Dim objBusinessObject As StatisticCanvasLayout = Me.BusinessObject
            If TypeOf value Is IList Then
                For Each PrimaryKeyValue As Object In CType(value, List(Of Object))
                Next
            End If
        Catch ex As Exception
            mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)
        End Try
    End Sub
    ''' <summary>
    ''' Like the combo handler below, this refreshes only when AutoRefreshOnFilterChanged is on.
    ''' </summary>
    Private Sub StatisticCanvasLayoutListControl_DeletedDateChanged(value As Date) Handles Me.DeletedDateChanged
        Try
            If Me.AutoRefreshOnFilterChanged Then Me.RefreshData() 'IMPORTANT - This is in case - IncludeDeleted flag on Filters !
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Changing the user combo runs the query again through FetchGridArguments; LoadListControls
    ''' turns this off while it resets the combo.
    ''' </summary>
    Private Sub CmbAppUserId_EditValueChanged(sender As Object, e As EventArgs) Handles CmbAppUserId.EditValueChanged
        Try
            If Me.AutoRefreshOnFilterChanged Then RefreshData()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

End Class
