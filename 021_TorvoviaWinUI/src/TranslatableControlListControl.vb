''' <summary>
''' Shows Torvovia.Core.TranslatableControl records in a grid and routes adding, editing,
''' validating, saving and deleting them through that business object. Init or InitCommon must run
''' first: they store the system arguments in mSysArgs, create or attach the business object, decide
''' whether deletes may be permanent and optionally load data. RefreshData reloads the grid, and the
''' AfterRefreshData handler then hides the key and time stamp columns, sets alignment and widths
''' and applies the saved layout. In-grid edits are checked row by row in OnValidateGridRow and
''' written by HandleGridSave, while EditRecordShow opens or reuses an edit form for one record.
''' Saving and deleting both wrap their work in objObjectEvents caching, and GridUpdateInProgress
''' keeps RefreshData and incoming change events out while a save is writing rows.
''' </summary>
Public Class TranslatableControlListControl

#Region "Initialisation"
    ''' <summary>
    ''' Entry point for a caller that already holds a business object: a null object or one without
    ''' SysArgs is rejected, the object is attached (which also builds its column name map), and the
    ''' shared setup then runs with that object's system arguments.
    ''' </summary>
    Public Overloads Sub Init(ByVal newBusinessObject As Torvovia.Core.TranslatableControl)
        If newBusinessObject Is Nothing Then Throw New ArgumentNullException("businessObject")
        If newBusinessObject.SysArgs Is Nothing Then Throw New NullReferenceException("SysArgs property of business object is not set")
        Me.BusinessObject = newBusinessObject
        InitCommon(newBusinessObject.SysArgs)
    End Sub

    ''' <summary>
    ''' Shared setup; a new business object is created only when Init has not already attached one,
    ''' so calling Init first keeps the caller's object. mSysArgs is set before anything else
    ''' because error display in RefreshData and the other handlers depends on it.
    ''' </summary>
    Protected Overrides Sub InitCommon(ByVal sysArgs As Interfaces.ISystemArguments)
        mSysArgs = sysArgs
        If BusinessObject Is Nothing Then BusinessObject = New Torvovia.Core.TranslatableControl(sysArgs)
        ' Only Torvovia users may delete records permanently.
        AllowEnforcedDelete = (sysArgs.CoreApp.CurrentAppUser.IsTorvoviaUser)
        LoadListControls()
        ' Data is loaded here only when automatic loading is enabled; otherwise the grid stays
        ' empty until RefreshData is called.
        If EnableAutoDataLoading Then RefreshData()
    End Sub
#End Region

#Region "Properties"
    ''' <summary>
    ''' Typed view over the inherited DataObject: the getter returns Nothing when DataObject holds
    ''' any other type, so callers get Nothing rather than a cast exception.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> _
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property BusinessObject() As Torvovia.Core.TranslatableControl
        Get
            If TypeOf DataObject Is Torvovia.Core.TranslatableControl Then
                Return DirectCast(DataObject, Torvovia.Core.TranslatableControl)
            Else
                Return Nothing
            End If
        End Get
        Set(value As Torvovia.Core.TranslatableControl)
            DataObject = value
            ' Assigning Nothing skips the map setup, which needs an instance.
            If value Is Nothing Then Return
            With value
                ' The map is reset before adding so repeated assignments don't stack entries;
                ' TranslatableControlID maps to grid column ID and ConcurTimeStamp to "Concur Time
                ' Stamp", the column name HandleGridSave writes back and AfterRefreshData hides.
                .DataRowMapReset()
                .DataRowMapAdd("TranslatableControlID", "ID")
                .DataRowMapAdd("ConcurTimeStamp", "Concur Time Stamp")
            End With
        End Set
    End Property

#End Region

#Region "User Interface"
    Public Sub LoadListControls()
        ' The auto-refresh setting is saved and written back before returning, so the caller's
        ' value is unchanged on exit.
        Dim autoState As Boolean = AutoRefreshOnFilterChanged
        AutoRefreshOnFilterChanged = False
        AutoRefreshOnFilterChanged = autoState
    End Sub

    ''' <summary>
    ''' Supplies the filter arguments the base class uses when it loads the grid; a new
    ''' FilterArguments instance is created for each request and nothing is set on it here.
    ''' </summary>
    Private Sub TranslatableControlListControl_FetchGridArguments( _
      ByVal sender As Object, _
      ByVal gridRefreshArgs As GridRefreshArguments) _
      Handles Me.FetchGridArguments

        Dim args As New Torvovia.Core.TranslatableControl.FilterArguments
        gridRefreshArgs.FilterArgs = args
    End Sub

    Public Overrides Sub RefreshData()
        ' Reloading is skipped while HandleGridSave is writing rows, so the table being saved is
        ' not replaced in the middle of its loop.
        If GridUpdateInProgress Then Return
        Try
            ' Without a custom layout the old columns are cleared so the next load starts from an
            ' empty column set; a loaded layout keeps its columns.
            If (Not Me.GridView Is Nothing) AndAlso Not Me.CustomLayoutLoaded Then
                Me.GridView.Columns.Clear()
            End If
            MyBase.RefreshData()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns True when HandleGridSave wrote every pending row or found nothing to write, and
    ''' False on any failure.
    ''' </summary>
    Public Function SaveChanges() As Boolean
        Return HandleGridSave()
    End Function

#End Region

#Region "CRUD"

    ''' <summary>
    ''' Null KeyValues means a new record, so a form opens with ID 0 and no default values.
    ''' Otherwise the key is the first element of a list or the value itself, e.g. KeyValues = {42,
    ''' 7} gives ID 42. If an edit form for that ID is already open and not disposed, it is restored
    ''' from minimized and brought to the front instead of opening a second one.
    ''' </summary>
    Public Overrides Sub EditRecordShow( _
        ByVal sender As System.Object, _
        ByVal e As EditRecordShowArguments)

        Dim intId As Integer = 0
        Try
            Dim rowDefaults As New List(Of DefaultValue)
            If e.KeyValues Is Nothing Then
                Dim frm As New TranslatableControlEdit(mSysArgs)
                frm.SourceGridView = GridView
                frm.OpenForm(intId, rowDefaults)
                frm.UIHasErrors()
            Else
                If TypeOf e.KeyValues Is System.Collections.IList Then
                    intId = CInt(DirectCast(e.KeyValues, System.Collections.IList)(0))
                Else
                    intId = CInt(e.KeyValues)
                End If
                ' Open forms are matched first by Name and then by Id, and the match is re-linked
                ' to this grid view so it refreshes the right list.
                For Each openForm As Form In System.Windows.Forms.Application.OpenForms
                    If openForm.Name = "TranslatableControlEdit" AndAlso Not openForm.IsDisposed Then
                        Dim frm As TranslatableControlEdit = DirectCast(openForm, TranslatableControlEdit)
                        If CInt(frm.Id) = intId Then
                            With frm
                                .SourceGridView = GridView
                                If .WindowState = FormWindowState.Minimized Then .WindowState = FormWindowState.Normal
                                .Visible = True
                                .BringToFront()
                            End With
                            Return
                        End If
                    End If
                Next

                Dim _frm As New TranslatableControlEdit(mSysArgs)
                _frm.SourceGridView = GridView
                _frm.OpenForm(intId, rowDefaults)
            End If
        Catch ex As Exception
            mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Works in three stages: one confirmation for all IDs, a DeleteRecordOK check for each ID that
    ''' still exists, then a single DeleteRecordsByIds call for the whole set. A Warning carrying an
    ''' error message, or any result other than OK or Warning, stops the whole operation before
    ''' anything is deleted; a Warning with only a warning message asks whether to continue.
    ''' </summary>
    Public Overrides Sub DeleteRecordShow( _
        ByVal sender As System.Object, _
        ByVal e As DeleteRecordShowArguments)

        Const cCaption As String = "Delete Translatable Control Record"

        Dim lngIDs As List(Of Object)
        ' A list of keys must hold at least one ID; a single key is wrapped in a one-item list so
        ' the rest of the method treats both cases alike.
        If TypeOf e.KeyValues Is System.Collections.IList Then
            lngIDs = DirectCast(e.KeyValues, List(Of Object))
            If lngIDs.Count = 0 Then
                MessageBoxShow("No records have been selected", "Delete Translatable Control record(s)", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return
            End If
        Else
            lngIDs = New List(Of Object)
            lngIDs.Add(e.KeyValues)
        End If

        Dim msg As String = ""
        ' PERMANENTLY is added only when enforced delete is allowed and deleted rows are shown,
        ' the same condition passed as the last argument of DeleteRecordsByIds; the question
        ' defaults to No.
        If AllowEnforcedDelete AndAlso Not HideDeleted Then msg = "Do you want to PERMANENTLY "
        If MessageBoxShow(msg & "Delete the " & lngIDs.Count.ToString & " selected Translatable Control record(s)?", "Delete Translatable Control Records", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then Return
        Dim oRes As Interfaces.IMethodResult
        For Each lngID In lngIDs
            ' IDs that no longer exist skip the check but stay in the list passed to
            ' DeleteRecordsByIds.
            If BusinessObject.RecordExists(lngID) Then
                oRes = BusinessObject.DeleteRecordOK(lngID)
                Select Case oRes.Result
                    Case Interfaces.IMethodResult.MethodResultStatus.OK
                    Case Interfaces.IMethodResult.MethodResultStatus.Warning
                        If Len(oRes.ErrorMessage) > 0 Then
                            MessageBoxShow(oRes.ErrorMessage, cCaption, MessageBoxButtons.OK, MessageBoxIcon.Information)
                            Return
                        Else
                            If MessageBoxShow("Warning: " & vbCrLf & oRes.WarningMessage & vbCrLf & "Continue ?", "Remove Translatable Control Record", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then Return
                        End If
                    Case Else
                        mSysArgs.ShowErr(Me, oRes)
                        Return
                End Select
            End If
        Next

        Try
            ' Change notifications are cached for the delete: a failed result or an exception
            ' drops them, and success commits them after the delete has been announced.
            objObjectEvents.CacheStart()
            oRes = BusinessObject.DeleteRecordsByIds(lngIDs.ToArray, False, True, AllowEnforcedDelete And Not HideDeleted)
            If oRes.Result <> Interfaces.IMethodResult.MethodResultStatus.OK Then
                objObjectEvents.CacheDrop()
                mSysArgs.ShowErr(Me, oRes)
                Return
            End If
            ' Announces the delete of all listed IDs under the business object's type name.
            mSysArgs.ObjectEvents.ObjectChanged(Me.BusinessObject.GetType.Name, Interfaces.IObjectEvents.zalbeRexAction.eDelete, lngIDs)
            ' Waits one second between announcing the delete and committing the cached
            ' notifications.
            Threading.Thread.Sleep(1000)
            objObjectEvents.CacheCommit()
            ' When deleted rows are hidden and deleted dates are in use, DeletedDate is set to the
            ' server date.
            If UsesDeletedDate And HideDeleted Then
                DeletedDate = mSysArgs.GetServerDate
            End If
        Catch ex As Exception
            objObjectEvents.CacheDrop()
            mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)
        End Try
    End Sub


    ''' <summary>
    ''' The business object fills defaults into the new grid row; when a parent key column is
    ''' configured, that column is set to -1 on the row.
    ''' </summary>
    Private Sub TranslatableControlListControl_InitNewRow( _
        ByVal sender As Object, _
        ByVal e As DevExpress.XtraGrid.Views.Grid.InitNewRowEventArgs) _
        Handles Me.InitNewRow

        Try
            With DirectCast(sender, DevExpress.XtraGrid.Views.Base.ColumnView)
                Dim row As DataRow = .GetDataRow(e.RowHandle)
                BusinessObject.InitDataRow(row)
                If Len(ParentKeyColumnName) > 0 Then row(ParentKeyColumnName) = -1
            End With
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Validates one row: the row is loaded into the business object, record rules run, and
    ''' uniqueness is tested with FetchListTestUnique against the grid's data source while
    ''' SkipDbUniquesness is set. Each error is shown as a warning on its column when that column is
    ''' visible; errors for missing or hidden columns are joined, one per line, into the row error
    ''' text. HandleGridSave also calls this for every pending row.
    ''' </summary>
    Public Overrides Sub OnValidateGridRow(ByVal view As DevExpress.XtraGrid.Views.Grid.GridView, ByVal row As System.Data.DataRow, ByVal e As DevExpress.XtraGrid.Views.Base.ValidateRowEventArgs)
        Try
            BusinessObject.SkipDbUniquesness = True
            ' Old marks are cleared first so a row that now passes shows no stale errors.
            view.ClearColumnErrors()
            row.ClearErrors()

            Dim oRes As Interfaces.IMethodResult = BusinessObject.OpenDataRow(row)
            If oRes.Result <> Interfaces.IMethodResult.MethodResultStatus.OK Then
                e.Valid = False
                e.ErrorText = oRes.ErrorMessage
                Return
            End If
            Dim lstErrors As List(Of Interfaces.IValidateRecordResult) = BusinessObject.ValidateRecord()

            If Not BusinessObject.FetchListTestUnique(Me.GridDatasource, row) Then _
              lstErrors.Add(New Torvovia.Core.ValidateRecordResult("TranslatableControlID", "Record already exists."))

            If lstErrors.Count > 0 Then
                e.Valid = False
                Dim strFieldName As String
                Dim strErrors As String = ""
                For Each err As Torvovia.Core.ValidateRecordResult In lstErrors
                    ' Business field names are turned into grid column names through the map built
                    ' in BusinessObject.
                    strFieldName = BusinessObject.GetDataRowMapFieldName(err.FieldName)
                    If view.Columns(strFieldName) Is Nothing Then
                        strErrors &= err.ErrorMessage & vbCrLf
                    Else
                        ' A VisibleIndex below zero means the column exists but is hidden, so its
                        ' message goes into the row text where the user can see it.
                        If view.Columns.Item(strFieldName).VisibleIndex < 0 Then
                            strErrors &= err.ErrorMessage & vbCrLf
                        Else
                            view.SetColumnError(view.Columns(strFieldName), err.ErrorMessage, DevExpress.XtraEditors.DXErrorProvider.ErrorType.Warning)
                        End If
                    End If
                Next
                e.ErrorText = strErrors
                row.RowError = strErrors
            Else
                e.ErrorText = ""
                e.Valid = True
            End If
        Catch ex As Exception
            ' Any exception leaves the row invalid, so the grid does not accept it.
            e.Valid = False
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Writes each added or modified row one at a time: load it, validate it with
    ''' OnValidateGridRow, save it, then copy the stored ID and time stamp back. The first failure
    ''' drops cached notifications, shows the error and returns False, while rows saved before it
    ''' stay accepted. Deleted and unchanged rows are skipped, and an empty table returns True.
    ''' </summary>
    Public Overrides Function HandleGridSave() As Boolean
        Dim dt As System.Data.DataTable = Nothing
        Try
            ' Set for the whole save and cleared in Finally, so RefreshData and change events stay
            ' out while rows are written.
            GridUpdateInProgress = True

            Dim oRes As Interfaces.IMethodResult
            ' Only a DataTable, or the table behind a DataView, can be saved; any other source is
            ' reported and nothing is written. A Nothing data source raises an exception here,
            ' which the Catch turns into False.
            Select Case Grid.DataSource.GetType.Name
                Case "DataTable"
                    dt = Grid.DataSource
                Case "DataView"
                    dt = DirectCast(Grid.DataSource, System.Data.DataView).Table
                Case Else
                    mSysArgs.ShowErr(Me, "Grid Datasource is not able to be saved! (non Datatable)")
                    Return False
            End Select
            If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then
                objObjectEvents.CacheStart()
                For Each r As DataRow In dt.Rows
                    Select Case r.RowState
                        Case DataRowState.Deleted
                            Continue For
                        Case DataRowState.Added, DataRowState.Modified
                        Case Else
                            Continue For
                    End Select
                    oRes = BusinessObject.OpenDataRow(r)
                    If oRes.Result <> Interfaces.IMethodResult.MethodResultStatus.OK Then
                        objObjectEvents.CacheDrop()
                        mSysArgs.ShowErr(Me, oRes)
                        Return False
                    End If
                    ' The event arguments are built by hand so the grid validation can be reused
                    ' outside a grid edit.
                    Dim e As New DevExpress.XtraGrid.Views.Base.ValidateRowEventArgs(0, r)

                    OnValidateGridRow(gvList, r, e)
                    If Not e.Valid Then
                        objObjectEvents.CacheDrop()
                        If Len(e.ErrorText) > 0 Then
                            mSysArgs.ShowErr(Me, e.ErrorText)
                        End If
                        Return False
                    End If
                    oRes = BusinessObject.SaveRecord
                    Select Case oRes.Result
                        Case Interfaces.IMethodResult.MethodResultStatus.OK
                            ' Column 0 is used as the key column: after an insert it receives the
                            ' ID the save assigned, and the time stamp is refreshed so the row
                            ' matches the stored record.
                            If Not r(0).Equals(BusinessObject.ID) Then r(0) = BusinessObject.ID
                            If Not r("Concur Time Stamp").Equals(BusinessObject.ConcurTimeStamp) Then r("Concur Time Stamp") = BusinessObject.ConcurTimeStamp
                            ' Marking each saved row unchanged keeps it out of a retry if a later
                            ' row fails.
                            r.AcceptChanges()
                        Case Else
                            objObjectEvents.CacheDrop()
                            mSysArgs.ShowErr(Me, oRes)
                            Return False
                    End Select
                Next
                dt.AcceptChanges()
                ' Cached notifications for the object type are committed only after every row has
                ' saved.
                objObjectEvents.CacheObjectTypeCommit()
            End If
            Return True

        Catch ex As Exception
            objObjectEvents.CacheDrop()
            mSysArgs.ShowErr(Me, ex)
        Finally
            GridUpdateInProgress = False
        End Try
        ' Reached only after an exception was caught.
        Return False
    End Function

    ''' <summary>
    ''' Runs after each load when no custom layout is in use: hides the first column and the time
    ''' stamp, makes visible columns editable in an editable grid, moves focus off a hidden column
    ''' to the first focusable visible one, aligns columns by data type, fits widths to content and
    ''' applies the stored layout. BeginUpdate and the EndUpdate in Finally group these changes into
    ''' one redraw.
    ''' </summary>
    Private Sub TranslatableControlListControl_AfterRefreshData(ByVal sender As Object) _
        Handles Me.AfterRefreshData

        If (Not Me.GridView Is Nothing) AndAlso Not Me.CustomLayoutLoaded Then
            Try
                With Me.GridView
                    .BeginUpdate()
                    Dim lst As New List(Of String)
                    If .Columns.Count > 0 Then
                        lst.Add(.Columns(0).FieldName)
                        lst.Add("Concur Time Stamp")

                        For Each strFieldName As String In lst
                            UIHelper.DevExpressGrid.HideGridColumn(Me.GridView, strFieldName)
                        Next

                        If Me.GridEditable Then
                            Dim column As DevExpress.XtraGrid.Columns.GridColumn
                            For Each column In .Columns
                                If column.Visible Then
                                    Dim strColumnName As String = column.FieldName
                                    column.OptionsColumn.AllowEdit = True
                                End If
                                column = Nothing
                            Next
                        End If

                        Dim strParentKeyColumnName As String = ParentKeyColumnName

                        Me.VisibleColumnIndexesReset()
                        If Not .FocusedColumn Is Nothing AndAlso .FocusedColumn.VisibleIndex < 0 Then
                            For Each col As DevExpress.XtraGrid.Columns.GridColumn In .VisibleColumns
                                If col.OptionsColumn.AllowFocus Then
                                    .FocusedColumn = col
                                    Exit For
                                End If
                            Next
                        End If
                        Dim gv As DevExpress.XtraGrid.Views.Grid.GridView = Me.GridView
                        UIHelper.XtraGridViewSetAllGridColumnAlignsByDataType(gv)
                        Me.GridView = gv
                        ' Auto width is turned off so BestFitColumns can size each column from its
                        ' content.
                        .OptionsView.ColumnAutoWidth = False
                        .BestFitColumns()
                        Me.LoadGridLayout(mSysArgs)
                    End If
                End With
            Catch ex As Exception
                mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)
            Finally
                Me.GridView.EndUpdate()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Handles change notifications; calls from other threads are passed to the UI thread through
    ''' Invoke, which reruns this handler. Only TranslatableControl events are acted on: adds and
    ''' edits refresh changed data unless the grid is editable, deletes remove rows by ID and keep a
    ''' valid selection, and reactivation checks for changes.
    ''' </summary>
    Private Sub objObjectEvents_evtObjectChanged( _
        ByVal ObjectType As String, _
        ByVal Action As Torvovia.Interfaces.IObjectEvents.zalbeRexAction, _
        ByVal Values As Object) _
        Handles objObjectEvents.evtObjectChanged

        If Me.IsDisposed Then Return
        Try
            ' Ignored while this control is saving its own rows.
            If GridUpdateInProgress Then Return
            If Me.InvokeRequired Then
                Me.Invoke(Sub() objObjectEvents_evtObjectChanged(ObjectType, Action, Values))
            Else
                Select Case ObjectType
                    Case "TranslatableControl"
                        Select Case Action
                            Case Interfaces.IObjectEvents.zalbeRexAction.eAdd, Interfaces.IObjectEvents.zalbeRexAction.eModify
                                If Me.GridEditable Then Return
                                CheckForChangesAndRefreshData(Values, "")
                            Case Interfaces.IObjectEvents.zalbeRexAction.eDelete
                                With Me.gvList
                                    Dim lngFocusedRowHandle As Integer = .FocusedRowHandle
                                    BaseRowRemoveById(Values, "")
                                    ' The focus is clamped to the last row, e.g. with 5 rows left
                                    ' and focus on handle 6, handle 4 is selected.
                                    If lngFocusedRowHandle > .RowCount - 1 Then lngFocusedRowHandle = .RowCount - 1
                                    .SelectRow(lngFocusedRowHandle)
                                End With
                            Case Interfaces.IObjectEvents.zalbeRexAction.eReactivate
                                CheckForChangesAndRefreshData()
                        End Select
                End Select
            End If
        Catch ex As Exception
            mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    Private Sub objObjectEvents_evtSendMessage(ByVal MessageId As Long, ByVal Message As Object) _
        Handles objObjectEvents.evtSendMessage

        If Me.IsDisposed Then Return
    End Sub
#End Region

#Region "Printing"

    Private Function GetReportCriteria() As String
        Return ""
    End Function

    ''' <summary>
    ''' Builds the report header and passes it to the base print routine. Columns.Count counts
    ''' hidden columns too, so 5 columns print landscape and 4 print portrait.
    ''' </summary>
    Public Overrides Sub PrintGrid(ByVal previewFirst As Boolean)
        Dim args As New BeforeGridPrintEventArguments

        Try
            ' Populate arguments with report-specific values 
            args.Title = "Translatable Control List"
            args.SubTitle = ""
            args.Criteria = Me.GetReportCriteria()
            args.UserName = mSysArgs.AppUserName
            args.FooterText = ""
            Dim numColumns As Integer = Me.GridView.Columns.Count
            args.Landscape = numColumns > 4

            ' Perform standard print/export operations
            BasePrintGrid(previewFirst, args)
        Catch ex As Exception
            mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)
        End Try
    End Sub

#End Region

#Region "Control Properties"

    Private Sub TranslatableControlListControl_ReactivateDeleted(ByVal value As Object) Handles Me.ReactivateDeleted
        Try
            Dim bo As Torvovia.Core.TranslatableControl = BusinessObject
            If TypeOf value Is System.Collections.IList Then
                For Each lngId In DirectCast(value, List(Of Object))
                Next
            End If
        Catch ex As Exception
            mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    ''' <summary>
    ''' A changed deleted date reloads the grid only when filter changes are set to refresh
    ''' automatically.
    ''' </summary>
    Private Sub TranslatableControlListControl_DeletedDateChanged(ByVal value As Date) Handles Me.DeletedDateChanged
        Try
            If AutoRefreshOnFilterChanged Then
                RefreshData()
            End If
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

#End Region



End Class
