' Backs a grid list of computer registry records. It lists, edits inline, saves, deletes and
' prints them through a Torvovia.Core.ComputerRegistry business object and a shared object-events
' channel. Init or InitCommon must run first: it stores the system arguments, wires the events
' object and builds the business object that every later step uses. Grid saves and deletes are
' grouped in an event cache that is committed on success or dropped on failure.
' GridUpdateInProgress pauses refreshes and incoming change events while a save runs.
Imports Torvovia.Interfaces
Imports System.Reflection

Partial Public Class ComputerRegistryListControl

    Public Overloads Sub Init(ByVal businessObject As Torvovia.Core.ComputerRegistry)
        ' Both checks run before anything is stored, so a failed Init leaves the control
        ' untouched.
        If businessObject Is Nothing Then Throw New ArgumentNullException("businessObject")
        If businessObject.SysArgs Is Nothing Then Throw New NullReferenceException("SysArgs property of business object is not set")
        ' The business object is assigned before InitCommon, so InitCommon keeps it and does not
        ' create a new one.
        Me.BusinessObject = businessObject
        InitCommon(businessObject.SysArgs)
    End Sub

    Protected Overrides Sub InitCommon(ByVal sysArgs As Interfaces.ISystemArguments)
        Me.mSysArgs = sysArgs
        ' objObjectEvents receives the Handles clauses below, so this assignment is what connects
        ' evtObjectChanged and evtSendMessage to this control.
        Me.objObjectEvents = mSysArgs.ObjectEvents
        ' Reached with no business object when Init is called through another overload; a new one
        ' is built from the same system arguments.
        If BusinessObject Is Nothing Then BusinessObject = New Torvovia.Core.ComputerRegistry(sysArgs)
        ' Permanent (enforced) delete is allowed only when the current user has IsTorvoviaUser set.
        Me.AllowEnforcedDelete = sysArgs.CoreApp.CurrentAppUser.IsTorvoviaUser
        LoadListControls()
        ' With auto-loading off, the grid stays empty until RefreshData is called.
        If Me.EnableAutoDataLoading Then RefreshData()
    End Sub

    <System.ComponentModel.Browsable(False), _
         System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
     Public Shadows Property BusinessObject() As Torvovia.Core.ComputerRegistry
        Get
            ' The object is kept in the base DataObject; if that holds some other type, TryCast
            ' makes this return Nothing.
            Return TryCast(DataObject, Torvovia.Core.ComputerRegistry)
        End Get
        Set(ByVal value As Torvovia.Core.ComputerRegistry)
            DataObject = value
            If value IsNot Nothing Then
                With value
                    ' The map is reset before each add, so assigning a business object twice never
                    ' stacks duplicate mappings.
                    .DataRowMapReset()
                    ' Maps field names to grid column captions; for example, the validation error
                    ' for "ComputerRegistryID" is shown on the "ID" column.
                    .DataRowMapAdd("ComputerRegistryID", "ID")
                    .DataRowMapAdd("ConcurTimeStamp", "Concur Time Stamp")
                End With
            End If
        End Set
    End Property

#Region "Listing part of control"

#Region "Loading listing"

    Public Sub LoadListControls()
        Dim temp As Boolean = AutoRefreshOnFilterChanged
        AutoRefreshOnFilterChanged = False
        AutoRefreshOnFilterChanged = temp
    End Sub

    Private Sub ComputerRegistryListControl_FetchGridArguments(sender As Object, gridRefreshArgs As GridRefreshArguments) Handles Me.FetchGridArguments
        ' Each refresh gets a fresh default filter, so no filter state carries over from the
        ' previous load.
        gridRefreshArgs.FilterArgs = New Torvovia.Core.ComputerRegistry.FilterArguments()
    End Sub

    Public Overrides Sub RefreshData()
        ' Skipped during HandleGridSave, so rows being written back are not reloaded halfway
        ' through.
        If GridUpdateInProgress Then Exit Sub
        Try
            ' Columns are cleared so AfterRefreshData rebuilds them from the new data; a loaded
            ' custom layout keeps its columns.
            If GridView IsNot Nothing AndAlso Not CustomLayoutLoaded Then GridView.Columns.Clear()
            MyBase.RefreshData()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

#End Region

#Region "Edit functions"


    Function SaveChanges() As Boolean
        ' Saves every added or modified grid row; returns False on the first failure.
        Return HandleGridSave()
    End Function

#End Region

#Region "Save and Delete"

    Public Overrides Sub EditRecordShow(ByVal sender As Object, ByVal e As EditRecordShowArguments)
        Try
            Dim compRegEdit As Torvovia.WinUI.ComputerRegistryEdit
            Dim oForm As Form
            Dim lngId As Integer
            Dim lstDefaults As New List(Of DefaultValue)

            ' No key means a new record: lngId is still 0 and the defaults list is empty when the
            ' form opens.
            If e.KeyValues Is Nothing Then
                '2012-01-25 Defaults passed through not in use yet!!
                compRegEdit = New Torvovia.WinUI.ComputerRegistryEdit(Me.mSysArgs)
                compRegEdit.SourceGridView = Me.GridView
                compRegEdit.OpenForm(lngId, lstDefaults)
                compRegEdit.UIHasErrors()
            Else
                If TypeOf e.KeyValues Is System.Collections.IList Then
                    ' From a multi-row selection only the first key is edited.
                    lngId = CInt(CType(e.KeyValues, IList).Item(0))
                Else
                    lngId = CInt(e.KeyValues)
                End If
                ' Looks for an edit form already open on the same record and brings it forward, so
                ' the record never gets a second editor.
                For Each oForm In System.Windows.Forms.Application.OpenForms
                    If (oForm.Name = "ComputerRegistryEdit") AndAlso (Not oForm.IsDisposed) Then
                        compRegEdit = CType(oForm, Torvovia.WinUI.ComputerRegistryEdit)
                        If CInt(compRegEdit.Id) = lngId Then
                            compRegEdit.SourceGridView = Me.GridView
                            ' A minimized form is restored first; otherwise BringToFront would
                            ' leave it out of sight.
                            If compRegEdit.WindowState = FormWindowState.Minimized Then compRegEdit.WindowState = FormWindowState.Normal
                            compRegEdit.Visible = True
                            compRegEdit.BringToFront()
                            Exit Sub
                        End If
                    End If
                Next oForm
                ' No open form matched the id, so a new editor is opened on it.
                compRegEdit = New Torvovia.WinUI.ComputerRegistryEdit(Me.mSysArgs)
                compRegEdit.SourceGridView = Me.GridView
                compRegEdit.OpenForm(lngId, lstDefaults)
            End If
        Catch ex As Exception
            mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & MethodInfo.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    Public Overrides Sub DeleteRecordShow(ByVal sender As Object, ByVal e As DeleteRecordShowArguments)
        Const conCaption As String = "Delete Computer Registry Record"
        Dim lstIDs As List(Of Object)
        ' A single key that is not a list is wrapped in a one-item list, so the code below always
        ' works on a list.
        If TypeOf e.KeyValues Is IList Then
            lstIDs = CType(e.KeyValues, List(Of Object))
            If lstIDs.Count = 0 Then MessageBoxShow("No records have been selected", "Delete Computer Registry record(s)", MessageBoxButtons.OK, MessageBoxIcon.Exclamation) : Exit Sub
        Else
            lstIDs = New List(Of Object)
            lstIDs.Add(e.KeyValues)
        End If
        Dim sAllowEnforcedDelete As String = ""
        ' The prompt says the delete is permanent only under the same condition that is passed as
        ' the enforced flag to DeleteRecordsByIds.
        If AllowEnforcedDelete AndAlso (Not HideDeleted) Then sAllowEnforcedDelete = "Do you want to PERMANTLY "
        ' Any answer other than No goes ahead with the delete.
        If Not MessageBoxShow(sAllowEnforcedDelete & "Delete the " & lstIDs.Count.ToString & " selected Computer Registry record(s)?", "Delete Computer Registry Records", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then
            Dim RecordExists As IMethodResult
            ' Every existing record is checked before any is deleted, so one refusal cancels the
            ' whole batch. Ids that no longer exist are skipped here but are still passed to the
            ' delete call.
            For Each Item In lstIDs
                If BusinessObject.RecordExists(Item) Then
                    RecordExists = BusinessObject.DeleteRecordOK(Item)
                    Select Case RecordExists.Result
                        Case Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK
                        Case Torvovia.Interfaces.IMethodResult.MethodResultStatus.FailWarning
                            ' A FailWarning that carries an error message stops the batch. One
                            ' with only a warning lets the user choose to go on.
                            If Len(RecordExists.ErrorMessage) > 0 Then
                                MessageBoxShow(RecordExists.ErrorMessage, conCaption, MessageBoxButtons.OK, MessageBoxIcon.Information)
                                Exit Sub
                            Else
                                If MessageBoxShow("Warning: " & vbNewLine & _
                                          RecordExists.WarningMessage & vbNewLine & "Continue ?", _
                                          "Remove Computer Registry Record", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then Exit Sub
                            End If
                        Case Else
                            mSysArgs.ShowErr(Me, RecordExists)
                            Exit Sub
                    End Select
                End If
            Next Item
            Try
                Dim deletedresult As IMethodResult
                ' The cache collects change events from the delete so they can be committed or
                ' dropped as one group.
                Me.objObjectEvents.CacheStart()
                deletedresult = Me.BusinessObject.DeleteRecordsByIds(lstIDs.ToArray(), False, True, AllowEnforcedDelete And (Not HideDeleted))
                If deletedresult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK Then
                    objObjectEvents.CacheDrop()
                    mSysArgs.ShowErr(Me, deletedresult)
                    Exit Sub
                End If
                ' Listeners, this control's DELETE handler among them, are told about the removed
                ' ids before the cache is committed.
                mSysArgs.ObjectEvents.ObjectChanged(Me.BusinessObject.GetType.Name, IObjectEvents.zalbeRexAction.DELETE, lstIDs)
                'Give database time to resync before refreshing data...1000=1sec.
                System.Threading.Thread.Sleep(1000)

                Me.objObjectEvents.CacheCommit()

                ' When deleted rows are hidden by date, the filter date is moved to the server's
                ' current date.
                If Me.UsesDeletedDate And Me.HideDeleted Then Me.DeletedDate = mSysArgs.GetServerDate
            Catch ex As Exception
                objObjectEvents.CacheDrop()
                mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & MethodInfo.GetCurrentMethod.Name, ex)
            End Try
        End If
    End Sub

#End Region

    Private Sub ComputerRegistryListControl_InitNewRow(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.InitNewRowEventArgs) Handles Me.InitNewRow
        Try
            Dim row As DataRow = CType(sender, DevExpress.XtraGrid.Views.Base.ColumnView).GetDataRow(e.RowHandle)
            ' The business object fills the new row with its defaults.
            BusinessObject.InitDataRow(row)
            If Len(Me.ParentKeyColumnName) > 0 Then
                ' -1 fills the parent key of a row whose parent is not yet known.
                row(ParentKeyColumnName) = -1
            End If
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Public Overrides Sub OnValidateGridRow(ByVal view As DevExpress.XtraGrid.Views.Grid.GridView, ByVal row As System.Data.DataRow, ByVal e As DevExpress.XtraGrid.Views.Base.ValidateRowEventArgs)
        Try
            ' This stays set on the business object after this method. Duplicates are found below
            ' by FetchListTestUnique against the rows already in the grid.
            BusinessObject.SkipDbUniquesness = True

            ' Errors from the previous check are cleared, so a row that is now valid shows no
            ' stale markers.
            view.ClearColumnErrors()
            row.ClearErrors()

            ' Loads the row's values into the business object; ValidateRecord below checks that
            ' loaded state.
            Dim openResult As Torvovia.Interfaces.IMethodResult = BusinessObject.OpenDataRow(row)

            If openResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK Then
                e.Valid = False
                e.ErrorText = openResult.ErrorMessage
            Else
                Dim colValidateRes As List(Of IValidateRecordResult) = BusinessObject.ValidateRecord
                If Not BusinessObject.FetchListTestUnique(CType(GridDatasource, DataTable), row) Then
                    colValidateRes.Add(New Torvovia.Core.ValidateRecordResult("ComputerRegistryID", "Record already exists."))
                End If

                If colValidateRes.Count > 0 Then
                    e.Valid = False
                    Dim gridCol As String
                    Dim sTotalErrMsg As String = ""
                    For Each errItem As Torvovia.Core.ValidateRecordResult In colValidateRes
                        ' Business field names are turned into grid captions. If the ID column is
                        ' hidden, as AfterRefreshData does for column 0, its VisibleIndex is below
                        ' 0, so "Record already exists." goes into the row error text and not onto
                        ' a column.
                        gridCol = BusinessObject.GetDataRowMapFieldName(errItem.FieldName)
                        If view.Columns(gridCol) IsNot Nothing Then
                            If view.Columns(gridCol).VisibleIndex < 0 Then
                                sTotalErrMsg = sTotalErrMsg & errItem.ErrorMessage & vbNewLine
                            Else
                                view.SetColumnError(view.Columns(gridCol), errItem.ErrorMessage, DevExpress.XtraEditors.DXErrorProvider.ErrorType.Warning)
                            End If
                        Else
                            ' Errors with no matching grid column are also gathered into the
                            ' row-level message, so none is lost.
                            sTotalErrMsg = sTotalErrMsg & errItem.ErrorMessage & vbNewLine
                        End If
                    Next errItem
                    e.ErrorText = sTotalErrMsg
                    row.RowError = sTotalErrMsg
                Else
                    e.ErrorText = ""
                    e.Valid = True
                End If
            End If
        Catch ex As Exception
            ' An exception marks the row invalid, so HandleGridSave stops and does not save it.
            e.Valid = False
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    ''' <returns>
    ''' True if save attempt successful, False if nothing saved
    ''' </returns>
    Public Overrides Function HandleGridSave() As Boolean
        Dim datatbl As DataTable = Nothing
        Try
            GridUpdateInProgress = True
            ' Only a DataTable, or a DataView over one, can be saved. A null DataSource throws
            ' here, so the catch block returns False.
            Select Case Grid.DataSource.GetType.Name
                Case "DataTable"
                    datatbl = CType(Grid.DataSource, DataTable)
                Case "DataView"
                    datatbl = CType(Grid.DataSource, DataView).Table
                Case Else
                    mSysArgs.ShowErr(Me, "Grid Datasource is not able to be saved! (non Datatable)")
                    Return False
            End Select
            ' An empty table starts no cache and still returns True.
            If datatbl IsNot Nothing AndAlso datatbl.Rows.Count > 0 Then
                'This bit saves the whole grid of information here!!

                Me.objObjectEvents.CacheStart()

                Dim oResult As IMethodResult
                For Each row As DataRow In datatbl.Rows
                    ' Only added and modified rows are written; deleted and unchanged rows are
                    ' skipped.
                    Select Case row.RowState
                        Case DataRowState.Added, DataRowState.Modified
                        Case DataRowState.Deleted
                            Continue For
                        Case Else
                            Continue For
                    End Select
                    oResult = BusinessObject.OpenDataRow(row)

                    If oResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK Then
                        objObjectEvents.CacheDrop()
                        mSysArgs.ShowErr(Me, oResult)
                        Return False
                    End If

                    Dim args As DevExpress.XtraGrid.Views.Base.ValidateRowEventArgs
                    ' Each row is validated by the same routine the grid uses while editing; the
                    ' row handle 0 is only a placeholder, since OnValidateGridRow works from the
                    ' row itself.
                    args = New DevExpress.XtraGrid.Views.Base.ValidateRowEventArgs(0, row)
                    OnValidateGridRow(Me.gvList, row, args)

                    ' The first invalid row stops the save and drops the cache; rows saved earlier
                    ' in the loop keep their accepted state.
                    If args.Valid = False Then
                        objObjectEvents.CacheDrop()
                        If Len(args.ErrorText) > 0 Then mSysArgs.ShowErr(Me, args.ErrorText)
                        Return False
                    End If

                    oResult = BusinessObject.SaveRecord
                    Select Case oResult.Result
                        Case IMethodResult.MethodResultStatus.OK
                            ' Column 0 is taken to be the ID, so a new row gets the key assigned
                            ' when it was saved.
                            If row(0).Equals(BusinessObject.ID) = False Then
                                row(0) = BusinessObject.ID
                            End If
                            ' The stored time stamp is copied back, so the next save of this row
                            ' compares against the current value.
                            If row("Concur Time Stamp").Equals(BusinessObject.ConcurTimeStamp) = False Then
                                row("Concur Time Stamp") = BusinessObject.ConcurTimeStamp
                            End If
                            ' Accepting each row at once means a later failure leaves it
                            ' unchanged, so a retry does not write it again.
                            row.AcceptChanges()
                        Case Else
                            objObjectEvents.CacheDrop()
                            mSysArgs.ShowErr(Me, oResult)
                            Return False
                    End Select

                Next row
                datatbl.AcceptChanges()

                ' Saves commit by object type, while DeleteRecordShow uses CacheCommit.
                Me.objObjectEvents.CacheObjectTypeCommit() 'this broadcasts to other users.

            End If
            Return True
        Catch ex As Exception
            objObjectEvents.CacheDrop()
            mSysArgs.ShowErr(Me, ex)
        Finally
            ' Reset in Finally, so refreshes and change events resume even after an early return
            ' or an exception.
            GridUpdateInProgress = False
        End Try
        Return False
    End Function

#End Region

#Region "Grid Events"

    Private Sub ComputerRegistryListControl_AfterRefreshData(ByVal sender As Object) Handles MyBase.AfterRefreshData
        ' A custom layout keeps its own column setup, so none of the defaults below are applied.
        If GridView Is Nothing OrElse CustomLayoutLoaded Then Exit Sub
        With Me.GridView
            Try
                ' BeginUpdate is matched by EndUpdate in Finally, so the view is unlocked even if
                ' a step below throws.
                .BeginUpdate()
                If .Columns.Count > 0 Then

                    ' Column 0 holds the record ID and is hidden from the user.
                    .Columns(0).Visible = False

                    'make sure modified and actioned column is never set to visible.
                    .Columns("Concur Time Stamp").Visible = False

                    If GridEditable Then
                        Dim grdCol As DevExpress.XtraGrid.Columns.GridColumn
                        Dim sCol As String
                        ' When the grid is editable, each visible column is made editable.
                        For Each grdCol In .Columns
                            ' Only visible columns are made editable; hidden ones keep their
                            ' existing edit setting.
                            If grdCol.Visible Then
                                sCol = grdCol.FieldName

                                grdCol.OptionsColumn.AllowEdit = True
                            End If
                            grdCol = Nothing
                        Next grdCol
                    End If

                    'To grab visible column indexes into memory... This is because sorting and moving columns 
                    'temporarly alters the visibleindex cf index
                    Dim sParentKey As String = Me.ParentKeyColumnName
                    Me.VisibleColumnIndexesReset()

                    If Not .FocusedColumn Is Nothing Then
                        ' If the focused column has just been hidden, focus moves to the first
                        ' visible column that accepts focus.
                        If .FocusedColumn.VisibleIndex < 0 Then
                            For Each column As DevExpress.XtraGrid.Columns.GridColumn In .VisibleColumns
                                If column.OptionsColumn.AllowFocus = True Then
                                    .FocusedColumn = column
                                    Exit For
                                End If
                            Next
                        End If

                    End If

                    UIHelper.XtraGridViewSetAllGridColumnAlignsByDataType(Me.GridView)

                    'Need to have this to ensure column positions are correct during export to Excel
                    .OptionsView.ColumnAutoWidth = False
                    ' Columns are sized to their content before LoadGridLayout runs.
                    .BestFitColumns()
                    LoadGridLayout(mSysArgs)
                End If

            Catch ex As Exception
                mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & MethodInfo.GetCurrentMethod.Name, ex)
            Finally
                .EndUpdate()
            End Try
        End With
    End Sub

#End Region

#Region "Activate Business Object Events"

    Private Sub objObjectEvents_evtObjectChanged(ByVal ObjectType As String, ByVal Action As Interfaces.IObjectEvents.zalbeRexAction, ByVal Values As Object) Handles objObjectEvents.evtObjectChanged
        Try
            ' Events can arrive after the control is closed; they are ignored here.
            If Me.IsDisposed Then Exit Sub
            'Ignore control events on the firing of same object from the same user! Bad coding by user!
            If GridUpdateInProgress Then Exit Sub
            Select Case ObjectType
                Case "ComputerRegistry"
                    Select Case Action
                        Case IObjectEvents.zalbeRexAction.INSERT, IObjectEvents.zalbeRexAction.UPDATE
                            'If Group record removed in here then
                            'command is not available in this interface!!!! Do not fire check for changes.
                            If GridEditable Then Exit Sub
                            ' Inserts and updates from elsewhere refresh only the changed values.
                            ' An editable grid is not refreshed, so rows being edited are kept.
                            CheckForChangesAndRefreshData(Values, "")
                        Case IObjectEvents.zalbeRexAction.DELETE
                            With gvList
                                Dim FocusedRowHandle As Integer = .FocusedRowHandle
                                ' The focused row is clamped after removal; for example, with 5
                                ' rows and row 4 focused, deleting one leaves 4 rows, so row 3 is
                                ' selected.
                                BaseRowRemoveById(Values, "")
                                If FocusedRowHandle > .RowCount - 1 Then FocusedRowHandle = .RowCount - 1
                                .SelectRow(FocusedRowHandle)
                            End With
                        Case Interfaces.IObjectEvents.zalbeRexAction.CACHE_DROP
                            ' A dropped cache means earlier events no longer apply, so the control
                            ' checks its data again with no particular ids.
                            CheckForChangesAndRefreshData()
                    End Select
            End Select
        Catch ex As Exception
            mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & MethodInfo.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    Private Sub objObjectEvents_evtSendMessage(ByVal MessageId As Long, ByVal Message As Object) Handles objObjectEvents.evtSendMessage

    End Sub

#End Region

#Region "Print Grid"

    Private Function GetReportCriteria() As String
        Return ""
    End Function

    ''' <param name="previewFirst">Set to true to preview the report before it prints</param>
    Public Overrides Sub PrintGrid(ByVal previewFirst As Boolean)
        Dim args As New BeforeGridPrintEventArguments
        Try
            args.Title = "Computer Registry List"

            args.SubTitle = ""
            args.Criteria = GetReportCriteria()
            args.UserName = mSysArgs.AppUserName
            args.FooterText = ""
            ' The count includes hidden columns; for example, 5 columns, one of them the hidden
            ' ID, prints landscape.
            If GridView.Columns.Count > 4 Then
                args.Landscape = True
            Else
                args.Landscape = False
            End If
            ' The base printer builds the report from these header and layout settings, then
            ' previews it or prints it.
            Me.BasePrintGrid(previewFirst, args)
        Catch ex As Exception
            mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & MethodInfo.GetCurrentMethod.Name, ex)
        End Try
    End Sub

#End Region

#Region "List Filter"

    Private Sub ComputerRegistryListControl_ReactivateDeleted(ByVal value As Object) Handles Me.ReactivateDeleted
        Try
            Dim bo As Torvovia.Core.ComputerRegistry = Me.BusinessObject
            If TypeOf value Is IList Then
                For Each item As Object In CType(value, List(Of Object))
                Next item
            End If
        Catch ex As Exception
            mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & MethodInfo.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    Private Sub ComputerRegistryListControl_DeletedDateChanged(ByVal value As Date) Handles Me.DeletedDateChanged
        Try
            ' A new deleted-date filter reloads the list only when auto-refresh on filter change
            ' is on.
            If Me.AutoRefreshOnFilterChanged Then Me.RefreshData()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

#End Region

End Class
