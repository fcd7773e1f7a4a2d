' Lists translation text records in a grid, filtered by the translation type picked in a combo
' box. Users can add, edit, delete and copy records to another type, and import or export them as
' CSV. Init checks the business object and hands off to InitCommon, which wires the shared object
' events, fills both type combos and may refresh. Each refresh gets its filter from
' FetchGridArguments, and AfterRefreshData shapes the columns. Grid edits are saved row by row
' through the business object between CacheStart and either CacheObjectTypeCommit or CacheDrop,
' and change notices from elsewhere reload or prune the grid unless a save is running.
Imports System.ComponentModel
Imports DevExpress.Utils
Imports DevExpress.XtraBars
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports Torvovia.WinUI.Application

''' <summary>
''' Hidden from the designer toolbox; the run-time properties below are also hidden from the
''' property grid and kept out of designer code, so they are only set from code.
''' </summary>
<ToolboxItem(False)>
Public Class TranslationTextListControl
    Inherits BaseListControl

    Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Entry point for callers that already hold a record object. It must carry SysArgs, because
    ''' InitCommon reads the object events and the current app user from it. BusinessObject is set
    ''' before InitCommon so that InitCommon keeps this object instead of creating a blank one.
    ''' </summary>
    Public Overloads Sub Init(ByVal businessObj As TranslationText)
        If businessObj Is Nothing Then
            Throw New ArgumentNullException("businessObject")
        End If
        If businessObj.SysArgs Is Nothing Then
            Throw New NullReferenceException("SysArgs property of business object is not set")
        End If
        Me.BusinessObject = businessObj
        Me.InitCommon(businessObj.SysArgs)
    End Sub

    '''<summary>
    '''Set properties up and call methods to initialise the control
    ''' </summary>
    Protected Overrides Sub InitCommon(ByVal sysArgs As ISystemArguments)
        ' These two must be assigned before anything else. LoadListControls, RefreshData and the
        ' objObjectEvents handlers all read them, and assigning the WithEvents field is what hooks
        ' evtObjectChanged and evtSendMessage.
        mSysArgs = sysArgs
        objObjectEvents = mSysArgs.ObjectEvents
        If Me.BusinessObject Is Nothing Then
            'so need to create a new blank business object
            Me.BusinessObject = New TranslationText(sysArgs)
        End If
        ' Only users flagged IsTorvoviaUser may delete permanently.
        Me.AllowEnforcedDelete = sysArgs.CoreApp.CurrentAppUser.IsTorvoviaUser
        ' LoadListControls resets the combos with auto refresh suspended, so the only refresh here
        ' is the one below, and it runs only when EnableAutoDataLoading is on.
        LoadListControls()
        If Me.EnableAutoDataLoading Then
            Call Me.RefreshData()
        End If
    End Sub

    ''' <summary>
    ''' Runs the base close first, then clears the two WithEvents menu buttons. This detaches their
    ''' ItemClick handlers and lets InitExportImportMenus build fresh ones if it is called again.
    ''' </summary>
    Public Overrides Sub Close()
        MyBase.Close()
        If BbiImportFromCsvFile IsNot Nothing Then
            BbiImportFromCsvFile = Nothing
        End If
        If BbiExportToCsvFile IsNot Nothing Then
            BbiExportToCsvFile = Nothing
        End If
    End Sub

    ''' <summary>
    ''' The getter returns DataObject only when it is a TranslationText, otherwise Nothing. The
    ''' setter rebuilds the row map so that record field TranslationTextID maps to grid column "ID"
    ''' and ConcurTimeStamp maps to "Concur Time Stamp". OnValidateGridRow uses this map to find the
    ''' column for a field error, and HandleGridSave writes the stamp back under that column name.
    ''' </summary>
    <Browsable(False)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property BusinessObject As TranslationText
        Get
            If TypeOf DataObject Is TranslationText Then
                Return DataObject
            Else
                Return Nothing
            End If
        End Get
        Set
            DataObject = Value
            If Value IsNot Nothing Then
                With Value
                    .DataRowMapReset()
                    .DataRowMapAdd("TranslationTextID", "ID")
                    .DataRowMapAdd("ConcurTimeStamp", "Concur Time Stamp")
                End With
            End If
        End Set
    End Property

    ''' <summary>
    ''' Mirrors the filter combo's EditValue. 0 means no type is chosen: no filter is applied, new
    ''' rows get no type, and the CSV menu items stay disabled. Setting a different value fires
    ''' CmbTranslationTypeID_EditValueChanged.
    ''' </summary>
    <Browsable(False)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property TranslationTypeId As Integer
        Get
            Return CmbTranslationTypeID.EditValue
        End Get
        Set(value As Integer)
            Me.CmbTranslationTypeID.EditValue = value
        End Set
    End Property

    ''' <summary>
    ''' Cached type record, kept in step with the filter combo by the TranslationType property.
    ''' </summary>
    Private mTranslationType As TranslationType = Nothing
    Private mCopyTranslationType As TranslationType = Nothing

    ''' <summary>
    ''' Creates the record on first read and checks it against the combo on every read. If the
    ''' cached ID differs, it starts a blank record when the combo is 0, or opens the selected ID.
    ''' For example, with the combo on 5 and a cached ID of 3, it calls OpenRecord(5). If that
    ''' fails, the cache is cleared so the next read starts fresh, and the error message is raised
    ''' as an ApplicationException.
    ''' </summary>
    Public ReadOnly Property TranslationType As TranslationType
        Get
            If mTranslationType Is Nothing Then
                mTranslationType = New TranslationType(mSysArgs)
                mTranslationType.AddNew()
            End If
            With mTranslationType
                If CInt(.ID) <> Me.TranslationTypeId Then
                    If Me.TranslationTypeId = 0 Then
                        .AddNew()
                    Else
                        Dim openResult As IMethodResult = .OpenRecord(Me.TranslationTypeId)
                        If openResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            Me.mTranslationType = Nothing
                            Throw New ApplicationException("Unable to open TranslationType record. " & openResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return Me.mTranslationType
        End Get
    End Property

    ''' <summary>
    ''' Both combos are filled by the same loader with no extra item and then set to 0.
    ''' AutoRefreshOnFilterChanged is saved and restored around this, so the reset doesn't start a
    ''' grid reload through EditValueChanged.
    ''' </summary>
    Public Sub LoadListControls()
        Dim prevAutoRefreshOnFilterChanged = Me.AutoRefreshOnFilterChanged
        Me.AutoRefreshOnFilterChanged = False
        Call ControlLoadsModule.CmbTranslationTypeIdLoad(Me.mSysArgs, Me.CmbTranslationTypeID, Torvovia.Interfaces.Constants.addItemIndex.None)
        Me.TranslationTypeId = 0
        Call ControlLoadsModule.CmbTranslationTypeIdLoad(Me.mSysArgs, Me.CmbCopyTranslationTypeID, Torvovia.Interfaces.Constants.addItemIndex.None)
        Me.CopyTranslationTypeID = 0
        Me.AutoRefreshOnFilterChanged = prevAutoRefreshOnFilterChanged
    End Sub

    ''' <summary>
    ''' Called for every refresh to build the grid filter. With type 0, no TranslationTypeId
    ''' condition is added to the filter arguments.
    ''' </summary>
    Private Sub TranslationTextListControl_FetchGridArguments(sender As Object, gridRefreshArgs As GridRefreshArguments) Handles Me.FetchGridArguments
        Dim filterArgs As New TranslationText.FilterArguments
        With filterArgs
            If Me.TranslationTypeId <> 0 Then
                .TranslationTypeId("=") = Me.TranslationTypeId
            End If
        End With
        gridRefreshArgs.FilterArgs = filterArgs
    End Sub

    ''' <summary>
    ''' Does nothing while GridUpdateInProgress is set, so a save never reloads the grid under
    ''' itself. Unless a custom layout is loaded, it clears the columns first, and AfterRefreshData
    ''' applies hiding, alignment and widths under the same condition. Errors are shown to the user,
    ''' not thrown.
    ''' </summary>
    Public Overrides Sub RefreshData()
        If Not Me.GridUpdateInProgress Then
            Try
                If Me.GridView IsNot Nothing AndAlso Not Me.CustomLayoutLoaded Then
                    Me.GridView.Columns.Clear()
                End If
                MyBase.RefreshData()
            Catch ex As Exception
                mSysArgs.ShowErr(Me, ex)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Public wrapper that returns the outcome of HandleGridSave.
    ''' </summary>
    Public Function SaveChanges() As Boolean
        SaveChanges = HandleGridSave()
    End Function

    ''' <summary>
    ''' With no key, it opens a new edit form whose TranslationTypeId default comes from the current
    ''' filter, so a new record starts in the listed type. With a key, it first looks for an edit
    ''' form already open on that record.
    ''' </summary>
    Public Overrides Sub EditRecordShow(sender As Object, e As EditRecordShowArguments)
        Dim keyValue As Integer = 0
        Dim f As MinTranslationTextEdit
        Try
            Dim defaults As New List(Of DefaultValue)
            defaults.Add(New DefaultValue("TranslationTypeId", Me.TranslationTypeId))
            If e.KeyValues Is Nothing Then
                f = New MinTranslationTextEdit(mSysArgs)
                f.SourceGridView = Me.GridView

                f.OpenForm(keyValue, defaults)
                '2010-08-26 Check if form control has any errors on load
                Call f.UiHasErrors()
            Else
                ' On a multi-row selection the keys arrive as a list, and only the first one is
                ' edited.
                If TypeOf e.KeyValues Is IList Then
                    keyValue = (CType(e.KeyValues, IList))(0)
                Else
                    keyValue = e.KeyValues
                End If
                ' Open forms are matched by name and then by Id. A match is pointed at this grid,
                ' restored if minimised and brought to the front, instead of opening a second form
                ' on the same record.
                For Each frm As Form In System.Windows.Forms.Application.OpenForms
                    If frm.Name = "MinTranslationTextEdit" AndAlso Not frm.IsDisposed Then
                        f = CType(frm, MinTranslationTextEdit)
                        If CInt(f.Id) = keyValue Then
                            With f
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


                ' No open form holds this key, so a new one is opened on it with the same
                ' defaults.
                f = New MinTranslationTextEdit(mSysArgs)
                f.SourceGridView = Me.GridView
                f.OpenForm(keyValue, defaults)
            End If
        Catch ex As Exception
            mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    Public Overrides Sub DeleteRecordShow(sender As Object, e As DeleteRecordShowArguments)
        Dim delCaption As String = "Delete Translation Text Record"
        Dim deleteResult As IMethodResult
        Dim ids As List(Of Object)
        '2010-09-07 Problem with Delete objects dataset recreated when datasource changes (records added and removed!)
        If TypeOf e.KeyValues Is IList Then
            ' An empty list means nothing was selected. A single non-list key is wrapped in a
            ' one-item list so the rest of the method handles both cases the same way.
            ids = e.KeyValues
            If ids.Count = 0 Then
                MessageBoxShow("No records have been selected", "Delete Translation Text record(s)", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If
        Else
            ids = New List(Of Object)
            ids.Add(e.KeyValues)
        End If
        Dim strEnforcedDelete As String = ""
        ' The permanent-delete wording appears only when AllowEnforcedDelete is set and deleted
        ' rows are shown. The same condition is passed as the last argument of DeleteRecordsByIds
        ' below. Button2 makes No the default answer.
        If Me.AllowEnforcedDelete AndAlso Not Me.HideDeleted Then strEnforcedDelete = "Do you want to PERMANTLY "
        If MessageBoxShow(strEnforcedDelete & "Delete the " & ids.Count.ToString & " selected Translation Text record(s)?", "Delete Translation Text Records", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then Exit Sub

        ' Each ID that still exists is checked with DeleteRecordOK before anything is deleted. A
        ' failure with an error message stops the method. A failure with only a warning asks
        ' whether to go on. Any status other than Failure or Success shows the error and stops.
        ' IDs not found are not checked here but stay in the list for the bulk delete.
        For Each id In ids
            If Me.BusinessObject.RecordExists(id) Then
                deleteResult = Me.BusinessObject.DeleteRecordOK(id)
                Select Case deleteResult.Result
                    Case IMethodResult.MethodResultStatus.Failure
                        If Len(deleteResult.ErrorMessage) > 0 Then
                            MessageBoxShow(deleteResult.ErrorMessage, delCaption, MessageBoxButtons.OK, MessageBoxIcon.Information)
                            Exit Sub
                        ElseIf MessageBoxShow("Warning: " & Chr(13) & Chr(10) & deleteResult.WarningMessage & Chr(13) & Chr(10) & "Continue ?", "Remove Translation Text Record", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                            Exit Sub
                        End If
                    Case IMethodResult.MethodResultStatus.Success
                        'continue with the delete
                    Case Else
                        mSysArgs.ShowErr(Me, deleteResult)
                        Exit Sub
                End Select
            End If
        Next
        Try
            ' Object events are cached around the bulk delete. A failure drops the cache. On
            ' success, an ObjectDeleted notice carrying the IDs is raised, which is the action
            ' evtObjectChanged below answers by removing rows, and then the cache is committed.
            Me.objObjectEvents.CacheStart()
            deleteResult = Me.BusinessObject.DeleteRecordsByIds(ids.ToArray, False, True, Me.AllowEnforcedDelete And Not Me.HideDeleted)
            If deleteResult.Result <> IMethodResult.MethodResultStatus.Success Then
                Me.objObjectEvents.CacheDrop()
                mSysArgs.ShowErr(Me, deleteResult)
                Exit Sub
            End If
            mSysArgs.ObjectEvents.ObjectChanged(Me.BusinessObject.GetType.Name, Torvovia.Interfaces.IObjectEvents.zalbeRexAction.ObjectDeleted, ids)
            Threading.Thread.Sleep(1000)
            Me.objObjectEvents.CacheCommit()
            ' When deleted dates are tracked and deleted rows are hidden, DeletedDate is moved to
            ' the server's current date.
            If Me.UsesDeletedDate And Me.HideDeleted Then
                Me.DeletedDate = mSysArgs.GetServerDate
            End If
        Catch ex As Exception
            Me.objObjectEvents.CacheDrop()
            mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    ''' <summary>
    ''' The business object fills the row's defaults first, and the lines after it override them. A
    ''' parent key column, when set, gets -1, and the type column gets the filter's type when one is
    ''' chosen.
    ''' </summary>
    Private Sub TranslationTextListControl_InitNewRow(sender As Object, e As DevExpress.XtraGrid.Views.Grid.InitNewRowEventArgs) Handles Me.InitNewRow
        Try
            Dim newRow As DataRow = CType(sender, ColumnView).GetDataRow(e.RowHandle)
            Me.BusinessObject.InitDataRow(newRow)
            If Len(Me.ParentKeyColumnName) > 0 Then
                newRow(Me.ParentKeyColumnName) = -1
            End If
            If Me.TranslationTypeId <> 0 Then
                newRow.Item("TranslationTypeID") = Me.TranslationTypeId
            End If
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the row into the business object and runs its ValidateRecord rules, plus a uniqueness
    ''' test against the grid's own DataTable. Each error goes to the grid column its field maps to
    ''' when that column is visible, and otherwise into the row error text. For example, an error on
    ''' TranslationTextID maps to column "ID". If that column is hidden, which AfterRefreshData does
    ''' to column 0, the message goes into RowError and ErrorText.
    ''' </summary>
    Public Overrides Sub OnValidateGridRow(view As GridView, row As DataRow, e As ValidateRowEventArgs)
        Try
            ' The database uniqueness check is switched off for this validation; uniqueness is
            ' tested instead against the grid's DataTable with FetchListTestUnique below.
            Me.BusinessObject.SkipDbUniquesness = True
            ' Errors from an earlier validation are cleared so that messages already fixed don't
            ' stay on the row.
            view.ClearColumnErrors()
            row.ClearErrors()
            Dim openRecordResult As IMethodResult = Me.BusinessObject.OpenDataRow(row)
            If openRecordResult.Result <> IMethodResult.MethodResultStatus.Success Then
                e.Valid = False
                e.ErrorText = openRecordResult.ErrorMessage
                Exit Sub
            End If
            Dim validateResults As List(Of IValidateRecordResult) = Me.BusinessObject.ValidateRecord
            If Not Me.BusinessObject.FetchListTestUnique(DirectCast(Me.GridDatasource, DataTable), row) Then
                validateResults.Add(New ValidateRecordResult("TranslationTextID", "Record already exists."))
            End If
            If validateResults.Count > 0 Then
                e.Valid = False
                Dim msgRowError As String = ""
                Dim fieldName As String
                For Each validateResult As ValidateRecordResult In validateResults
                    fieldName = Me.BusinessObject.GetDataRowMapFieldName(validateResult.FieldName)
                    If view.Columns(fieldName) IsNot Nothing Then
                        If view.Columns(fieldName).VisibleIndex < 0 Then
                            'the column exists but is not displayed
                            'so use the RowError property
                            msgRowError &= validateResult.ErrorMessage & Chr(13) & Chr(10)
                        Else
                            'but this will only be made visible to the user if MULTIPLE errors exist
                            view.SetColumnError(view.Columns(fieldName), validateResult.ErrorMessage, DevExpress.XtraEditors.DXErrorProvider.ErrorType.Critical)
                        End If
                    Else
                        msgRowError &= validateResult.ErrorMessage & Chr(13) & Chr(10)
                    End If
                Next
                ' ErrorText and RowError hold only the messages with no visible column. They are
                ' empty when every error sits on a visible column.
                e.ErrorText = msgRowError
                row.RowError = msgRowError
            Else
                e.ErrorText = ""
                e.Valid = True
            End If
        Catch ex As Exception
            ' An exception during validation always leaves the row invalid.
            e.Valid = False
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Sets GridUpdateInProgress so RefreshData and the object event handler stay idle, and Finally
    ''' clears it. Each Added or Modified row is loaded, validated through OnValidateGridRow and
    ''' saved. The saved ID and time stamp are written back and the row is accepted. Any failure
    ''' drops the event cache and returns False. Rows saved before the failure stay saved and
    ''' accepted. Deleted rows are not processed here.
    ''' </summary>
    Public Overrides Function HandleGridSave() As Boolean
        Dim dt As DataTable = Nothing
        Try
            Me.GridUpdateInProgress = True
            Dim openRecordResult As IMethodResult
            ' The data source is recognised by its type name: a DataTable is used directly, a
            ' DataView through its Table, and anything else can't be saved.
            Select Case Me.Grid.DataSource.GetType.Name
                Case "DataTable"
                    dt = Me.Grid.DataSource
                Case "DataView"
                    dt = CType(Me.Grid.DataSource, DataView).Table
                Case Else
                    mSysArgs.ShowErr(Me, "Grid Datasource is not able to be saved! (non Datatable)")
                    Return False
            End Select
            ' An empty table starts no cache and still returns True.
            If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then
                Me.objObjectEvents.CacheStart()
                For Each row As DataRow In dt.Rows
                    Select Case row.RowState
                        Case DataRowState.Added, DataRowState.Modified
                            openRecordResult = Me.BusinessObject.OpenDataRow(row)
                            If openRecordResult.Result <> IMethodResult.MethodResultStatus.Success Then
                                Me.objObjectEvents.CacheDrop()
                                mSysArgs.ShowErr(Me, openRecordResult)
                                Return False
                            End If
                            ' The event arguments only carry Valid and ErrorText back from
                            ' OnValidateGridRow; row handle 0 is not used to find the row, which
                            ' is passed directly.
                            Dim dxValidateRowArgs As New ValidateRowEventArgs(0, row)
                            OnValidateGridRow(Me.gvList, row, dxValidateRowArgs)
                            If Not dxValidateRowArgs.Valid Then
                                Me.objObjectEvents.CacheDrop()
                                If Len(dxValidateRowArgs.ErrorText) > 0 Then
                                    mSysArgs.ShowErr(Me, dxValidateRowArgs.ErrorText)
                                End If
                                Return False
                            End If
                            openRecordResult = Me.BusinessObject.SaveRecord()
                            Select Case openRecordResult.Result
                                Case IMethodResult.MethodResultStatus.Success
                                    ' Column 0 is taken as the key column. When the saved record's
                                    ' ID differs from it, as after an insert, the grid row gets
                                    ' the saved ID, and the new time stamp is copied the same way.
                                    If Not row.Item(0).Equals(Me.BusinessObject.ID) Then
                                        row.Item(0) = Me.BusinessObject.ID
                                    End If
                                    If Not row.Item("Concur Time Stamp").Equals(Me.BusinessObject.ConcurTimeStamp) Then
                                        row.Item("Concur Time Stamp") = Me.BusinessObject.ConcurTimeStamp
                                    End If
                                    ' The row is accepted right after its save, so if a later row
                                    ' fails, this one is not saved again on the next attempt.
                                    row.AcceptChanges()
                                Case Else
                                    Me.objObjectEvents.CacheDrop()
                                    mSysArgs.ShowErr(Me, openRecordResult)
                                    Return False
                            End Select
                    End Select
                Next
                ' The table is accepted, and the cached object events for this type are committed
                ' only after every row has saved.
                dt.AcceptChanges()
                Me.objObjectEvents.CacheObjectTypeCommit()
            End If
            Return True
        Catch ex As Exception
            Me.objObjectEvents.CacheDrop()
            mSysArgs.ShowErr(Me, ex)
        Finally
            Me.GridUpdateInProgress = False
        End Try
        ' Reached only after an exception, because every other path returns inside the Try.
        Return False
    End Function

    ''' <summary>
    ''' Runs only without a custom layout, and batches its changes between BeginUpdate and the
    ''' EndUpdate in Finally. It hides the key column, the type ID and the time stamp. It also hides
    ''' the type name when a filter is set, since every listed row then has that type. In an
    ''' editable grid, visible columns are made editable. Focus is moved off any hidden column, and
    ''' widths are fitted. LoadGridLayout runs last, so a saved layout can override all of this.
    ''' </summary>
    Private Sub TranslationTextListControl_AfterRefreshData(sender As Object) Handles Me.AfterRefreshData
        If Me.GridView IsNot Nothing AndAlso Not Me.CustomLayoutLoaded Then
            Try
                With Me.GridView
                    .BeginUpdate()
                    Dim columnsToHide As New List(Of String)
                    ' With no columns there is nothing to shape, so everything below is skipped.
                    If .Columns.Count > 0 Then
                        columnsToHide.Add(.Columns(0).FieldName)
                        columnsToHide.Add("TranslationTypeID")
                        If Me.TranslationTypeId <> 0 Then columnsToHide.Add("Translation Type")
                        columnsToHide.Add("Concur Time Stamp")
                        For Each hideFieldName As String In columnsToHide
                            UIHelper.DevExpressGrid.HideGridColumn(Me.GridView, hideFieldName)
                        Next
                        If Me.GridEditable Then
                            Dim fieldName As String
                            For Each col As DevExpress.XtraGrid.Columns.GridColumn In .Columns
                                If col.Visible Then
                                    fieldName = col.FieldName
                                    col.OptionsColumn.AllowEdit = True
                                End If
                            Next
                        End If
                        ' When the parent key is the type, both type columns are hidden whatever
                        ' the filter is.
                        Select Case Me.ParentKeyColumnName
                            Case "TranslationTypeID"
                                .Columns("TranslationTypeID").Visible = False
                                .Columns("Translation Type").Visible = False
                        End Select
                        ' Visible indexes are reset after hiding, before the focus check below.
                        Call Me.VisibleColumnIndexesReset()
                        If .FocusedColumn IsNot Nothing AndAlso .FocusedColumn.VisibleIndex < 0 Then
                            'we have tabbed to a hidden column due to the setting of a parent record
                            'To avoid an error when another column is selected in a grid row the prev hidden focused column cannot be made visible
                            'So set to the first visible column
                            For Each col As GridColumn In .VisibleColumns
                                If col.OptionsColumn.AllowFocus Then
                                    .FocusedColumn = col
                                    Exit For
                                End If
                            Next
                        End If

                        ' Auto width is turned off so BestFitColumns sizes each column to its
                        ' content instead of squeezing them into the view.
                        UIHelper.XtraGridViewSetAllGridColumnAlignsByDataType(Me.GridView)
                        .OptionsView.ColumnAutoWidth = False
                        Call .BestFitColumns()

                        Call LoadGridLayout(mSysArgs)
                    End If
                End With
            Catch ex As Exception
                mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
            Finally
                Me.GridView.EndUpdate()
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Ignored after disposal and during this control's own save. New or changed notices don't
    ''' reload an editable grid. Deletions remove the rows and keep the focus in range: with the
    ''' focus on handle 9 of 10 rows, one removal leaves 9 rows, so the handle is clamped to 8. A
    ''' refresh notice reloads the data.
    ''' </summary>
    Private Sub objObjectEvents_evtObjectChanged(ObjectType As String, Action As IObjectEvents.zalbeRexAction, Values As Object) Handles objObjectEvents.evtObjectChanged
        Try
            If Me.IsDisposed Then Exit Sub
            If Me.GridUpdateInProgress Then Exit Sub

            Select Case ObjectType
                Case "TranslationText"
                    Select Case Action
                        Case IObjectEvents.zalbeRexAction.ObjectNew, IObjectEvents.zalbeRexAction.ObjectChanged
                            If Me.GridEditable Then Exit Sub
                            Call Me.CheckForChangesAndRefreshData(Values)
                        Case IObjectEvents.zalbeRexAction.ObjectDeleted
                            With Me.gvList
                                Dim curr_row_handle As Integer = .FocusedRowHandle
                                Call Me.BaseRowRemoveById(Values)
                                If curr_row_handle > .RowCount - 1 Then
                                    curr_row_handle = .RowCount - 1
                                End If
                                .SelectRow(curr_row_handle)
                            End With
                        Case IObjectEvents.zalbeRexAction.ObjectRefresh
                            Call Me.CheckForChangesAndRefreshData()
                    End Select
            End Select
        Catch ex As Exception
            mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    Private Sub objObjectEvents_evtSendMessage(MessageId As Long, message As Object) Handles objObjectEvents.evtSendMessage

    End Sub

    ''' <summary>
    ''' Builds the criteria line for printing from the combo text. A combo text of "French " gives
    ''' "Translation Type=French;   ".
    ''' </summary>
    Private Function GetReportCriteria() As String
        Return "" _
            & "Translation Type=" & Trim(CmbTranslationTypeID.Text) & ";   "
    End Function

    ''' <summary>
    ''' The title and criteria go into the print arguments. Landscape is used when the view has more
    ''' than 4 columns; hidden columns count too, because all columns are counted.
    ''' </summary>
    Public Overrides Sub PrintGrid(ByVal previewFirst As Boolean)
        Dim beforeGridPrintArgs As New BeforeGridPrintEventArguments
        Try
            With beforeGridPrintArgs
                .Title = "Translation Text List"
                .SubTitle = ""
                .Criteria = Me.GetReportCriteria()
                .UserName = mSysArgs.AppUserName
                .FooterText = ""
                .Landscape = Me.GridView.Columns.Count > 4
            End With
            Call Me.BasePrintGrid(previewFirst, beforeGridPrintArgs)
        Catch ex As Exception
            mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    Private Sub TranslationTextListControl_ReactivateDeleted(value As Object) Handles Me.ReactivateDeleted
        Try
            Dim obj As TranslationText = Me.BusinessObject
            If TypeOf value Is IList Then
                For Each id In CType(value, List(Of Object))
                Next
            End If
        Catch ex As Exception
            mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    ''' <summary>
    ''' A change of the deleted-date filter reloads the grid only when auto refresh is on.
    ''' </summary>
    Private Sub TranslationTextListControl_DeletedDateChanged(value As DateTime) Handles Me.DeletedDateChanged
        Try
            If Me.AutoRefreshOnFilterChanged Then
                Call Me.RefreshData()
            End If
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    ''' <summary>
    ''' The grid reloads only when auto refresh is on. The CSV menu items are then created if needed
    ''' and enabled for the new type.
    ''' </summary>
    Private Sub CmbTranslationTypeID_EditValueChanged(sender As Object, e As EventArgs) Handles CmbTranslationTypeID.EditValueChanged
        Try
            If Me.AutoRefreshOnFilterChanged Then
                Me.RefreshData()
            End If
            InitExportImportMenus()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Target type for the copy button. It mirrors the second combo, and 0 means none is chosen.
    ''' </summary>
    <Browsable(False)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property CopyTranslationTypeID As Integer
        Get
            Return CmbCopyTranslationTypeID.EditValue
        End Get
        Set(value As Integer)
            Me.CmbCopyTranslationTypeID.EditValue = value
        End Set
    End Property

    ''' <summary>
    ''' Copies the record whose key is in SelectedKeyValue.
    ''' </summary>
    Private Sub SimpleButtonCopyTo_Click(sender As Object, e As EventArgs) Handles SimpleButtonCopyTo.Click
        Try
            Call CopySelectedTo(Me.SelectedKeyValue)
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Keys of 0 or less are ignored, and a record that fails to open is skipped without a message.
    ''' Clone is called on the opened record, then its type is changed to the copy target and it is
    ''' saved. Only a failed save is reported, and the grid is not reloaded here.
    ''' </summary>
    Private Sub CopySelectedTo(translateTextId As Integer)
        If translateTextId > 0 Then
            Dim translateText As New TranslationText(mSysArgs)
            If translateText.OpenRecord(translateTextId).Result = IMethodResult.MethodResultStatus.Success Then
                translateText.Clone()
                translateText.TranslationTypeId = Me.CopyTranslationTypeID
                Dim addResult As IMethodResult = translateText.SaveRecord
                If addResult.Result <> IMethodResult.MethodResultStatus.Success Then
                    Me.mSysArgs.ShowErr(Me, "Unable to copy selected " & translateText.ClassNameAsWords & " record. " & addResult.ErrorMessage)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' WithEvents fields, so their ItemClick handlers attach when InitExportImportMenus assigns
    ''' them and detach when Close clears them.
    ''' </summary>
    Private WithEvents BbiImportFromCsvFile As BarButtonItem
    Private WithEvents BbiExportToCsvFile As BarButtonItem

    ''' <summary>
    ''' Each menu item is created and added once. If the grid popup menu doesn't exist yet, the
    ''' method exits early and tries again on the next type change. Both items are enabled only when
    ''' a type greater than 0 is chosen.
    ''' </summary>
    Private Sub InitExportImportMenus()
        If Me.BbiImportFromCsvFile Is Nothing Then
            If Me.GridPopupMenu Is Nothing Then
                Exit Sub
            End If
            Me.BbiImportFromCsvFile = New BarButtonItem
            Me.BbiImportFromCsvFile.Caption = "Import from CSV file"
            Me.BbiImportFromCsvFile.ImageOptions.Image = ImgColln.Images(1)
            Me.GridPopupMenu.AddItem(Me.BbiImportFromCsvFile)
        End If

        If Me.BbiExportToCsvFile Is Nothing Then
            If Me.GridPopupMenu Is Nothing Then
                Exit Sub
            End If
            Me.BbiExportToCsvFile = New BarButtonItem
            Me.BbiExportToCsvFile.Caption = "Export to CSV file"
            Me.BbiExportToCsvFile.ImageOptions.Image = ImgColln.Images(0)
            Me.GridPopupMenu.AddItem(Me.BbiExportToCsvFile)
        End If

        Me.BbiImportFromCsvFile.Enabled = Me.TranslationTypeId > 0
        Me.BbiExportToCsvFile.Enabled = Me.BbiImportFromCsvFile.Enabled
    End Sub

    ''' <summary>
    ''' Passed to the background worker through Start and read back as e.Argument in ProgBar_DoWork.
    ''' </summary>
    Private Class ImportFromCSVFileArguments
        Public FilePath As String
        Public TranslationTypeId As Integer
        Public DeleteExistingRecords As Boolean
    End Class

    ''' <summary>
    ''' Returned through e.Result. Ex carries an exception thrown on the worker thread so it can be
    ''' shown once the worker completes.
    ''' </summary>
    Private Class ImportFromCSVFileResult
        Public Cancelled As Boolean
        Public Ex As Exception
    End Class

    ''' <summary>
    ''' A type must be chosen first. After the file is picked, a Yes/No/Cancel question, defaulting
    ''' to No, decides whether the type's existing records are deleted. Start then runs the import
    ''' on the progress bar's worker.
    ''' </summary>
    Private Sub BbiImportFromCsvFile_ItemClick(sender As Object, e As ItemClickEventArgs) Handles BbiImportFromCsvFile.ItemClick
        Try
            If Me.TranslationTypeId < 1 Then
                mSysArgs.ShowErr(Me, "Translation Type not set.")
                Exit Sub
            End If
            Dim filePath As String
            Dim args As ImportFromCSVFileArguments
            With New OpenFileDialog
                .Title = "Select CSV File"
                .Filter = "Comma Separated Values (CSV) Files(*.csv*)|*.csv"
                If .ShowDialog <> Windows.Forms.DialogResult.OK Then Exit Sub
                filePath = .FileName
            End With
            args = New ImportFromCSVFileArguments With {
                .FilePath = filePath,
                .TranslationTypeId = Me.TranslationTypeId
            }

            Select Case MessageBoxShow("Delete existing records?", String.Empty, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
                Case Windows.Forms.DialogResult.Cancel
                    Exit Sub
                Case Windows.Forms.DialogResult.Yes
                    args.DeleteExistingRecords = True
            End Select

            PBarImportFromCsvFile.Start(args)
        Catch ex As Exception
            Me.mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    ''' <summary>
    ''' The suggested file name uses the combo text; for a type shown as "German" it is
    ''' TranslationText_English_German.csv. The data for the chosen type is fetched as a DataTable
    ''' and written to the chosen file.
    ''' </summary>
    Private Sub BbiExportToCsvFile_ItemClick(sender As Object, e As ItemClickEventArgs) Handles BbiExportToCsvFile.ItemClick
        Try
            If Me.TranslationTypeId < 1 Then
                mSysArgs.ShowErr(Me, "Translation Type not set.")
                Exit Sub
            End If
            Dim filePath As String
            Dim data As DataTable
            With New SaveFileDialog
                .InitialDirectory = System.Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments)
                .Title = "Export to CSV File"
                .Filter = "Comma Separated Values (CSV) Files(*.csv*)|*.csv"
                .FileName = $"TranslationText_English_{Me.CmbTranslationTypeID.Text}.csv"
                If .ShowDialog <> Windows.Forms.DialogResult.OK Then Exit Sub
                filePath = .FileName
            End With
            data = New Torvovia.Core.TranslationText(mSysArgs).ListAsDataTableForExportToCsv(Me.TranslationTypeId)
            Torvovia.Core.Data.DataTableToCSV(data, filePath)
            MessageBoxShowInfo("Export to CSV file completed.")
        Catch ex As Exception
            Me.mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Runs on the worker thread. The first progress report is the line count negated, for example
    ''' -101 for a 101-line file, and running counts follow. The first line is skipped. Lines that
    ''' don't split into 2 or 3 fields are skipped but counted. Any failed save throws, which ends
    ''' the import and is caught in ProgBar_DoWork.
    ''' </summary>
    Private Sub ImportFromCSVFile(args As ImportFromCSVFileArguments, bgw As BackgroundWorker)
        Dim lines As String() = IO.File.ReadAllLines(args.FilePath)
        bgw.ReportProgress(-lines.Length)
        Dim methodResult As IMethodResult
        Dim count As Integer
        Dim typeId As Integer = args.TranslationTypeId
        ' One record object is reused for every line. Each line either opens an existing record or
        ' calls AddNew, so nothing from the previous line is carried over. EnforceDelete stays on
        ' for the DeleteRecord calls in the loop.
        Dim rec As New TranslationText(mSysArgs)
        rec.EnforceDelete = True
        If args.DeleteExistingRecords Then
            ' When the user chose to delete existing records, every row of the type is removed in
            ' one statement before any line is read.
            Torvovia.Core.Data.ExecuteNonQuery(mSysArgs, Nothing, $"DELETE FROM [Core].[TranslationText] WHERE TranslationTypeId = {args.TranslationTypeId}")
        End If
        Dim skipFirstLine As Boolean = True
        For Each line In lines
            If skipFirstLine Then
                skipFirstLine = False
            Else
                Dim values As String() = SmartSplit(line)
                Select Case values.Length
                    Case 2, 3
                        ' Find texts of 150 characters or more are skipped. A field 0 that equals
                        ' field 1, ignoring case, is never stored: when no record exists the line
                        ' is skipped, and when one exists it is deleted. Both cases go to the next
                        ' line straight away, missing the cancel check and progress report below.
                        If values(0).Length < 150 Then
                            If rec.OpenRecordByFindTextTranslationTypeId(values(0), typeId).Result <> IMethodResult.MethodResultStatus.Success Then
                                If values(0).ToUpper = values(1).ToUpper Then
                                    count += 1
                                    Continue For
                                End If
                                rec.AddNew()
                                rec.TranslationTypeId = typeId
                                rec.FindText = values(0)
                            Else
                                If values(0).ToUpper = values(1).ToUpper Then
                                    rec.DeleteRecord(rec.ID)
                                    count += 1
                                    Continue For
                                End If
                            End If
                            rec.ReplaceText = values(1)
                            ' The optional third field sets IsEnumMessage through CBool, and a
                            ' value CBool can't convert falls back to False.
                            If values.Length = 3 Then
                                Try
                                    rec.IsEnumMessage = CBool(values(2))
                                Catch
                                    rec.IsEnumMessage = False
                                End Try
                            Else
                                rec.IsEnumMessage = False
                            End If
                            methodResult = rec.SaveRecord
                            If methodResult.Result <> IMethodResult.MethodResultStatus.Success Then
                                Throw New ApplicationException(methodResult.ErrorMessage)
                            End If

                        End If
                    Case Else
                        ' Ignore
                End Select
                ' Cancellation is checked after each normal line, so the line in progress is
                ' always finished before the loop stops.
                If bgw.CancellationPending Then Exit For
                count += 1
                bgw.ReportProgress(count)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Splits a CSV line on the separator, switching into quoted mode at each quote. Inside quotes,
    ''' separators are kept and a doubled quote becomes one literal quote; the quote marks
    ''' themselves are dropped. The last field is always added, so "a," gives two fields and an
    ''' empty line gives one empty field. For example, "He said ""hi""",x gives He said "hi" and x.
    ''' </summary>
    Private Shared Function SmartSplit(line As String, Optional separator As Char = ","c) As String()
        Dim toksplit As Boolean
        Dim testString As String = ""
        Dim result As New List(Of String)
        For i As Integer = 0 To line.Length - 1
            Select Case (line(i))
                Case """"c
                    If toksplit Then
                        If i < line.Length - 1 AndAlso line(i + 1) = """"c Then
                            i += 1
                            testString = testString & """"
                        Else
                            toksplit = False
                        End If
                    Else
                        toksplit = True
                    End If
                Case separator
                    If toksplit Then
                        testString = testString & separator
                    Else
                        result.Add(testString)
                        testString = ""
                    End If

                Case Else
                    testString = testString & line(i)
            End Select
        Next

        result.Add(testString)

        Return result.ToArray
    End Function

    ''' <summary>
    ''' The import's exceptions are kept in the result instead of escaping to the worker. Cancelled
    ''' records whether a cancel was requested by the time the import returned. e.Result is set in
    ''' Finally, so the completion handler always gets a result.
    ''' </summary>
    Private Sub ProgBar_DoWork(bgw As BackgroundWorker, e As DoWorkEventArgs) Handles PBarImportFromCsvFile.DoWork
        Dim result As New ImportFromCSVFileResult
        Try
            ImportFromCSVFile(e.Argument, bgw)
            result.Cancelled = bgw.CancellationPending
        Catch ex As Exception
            result.Ex = ex
        Finally
            e.Result = result
        End Try
    End Sub

    ''' <summary>
    ''' Hides the progress bar, then shows either the error or a completion or cancel message. The
    ''' grid is always reloaded, so records saved before a failure or cancel appear.
    ''' </summary>
    Private Sub ProgBar_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs) Handles PBarImportFromCsvFile.RunWorkerCompleted
        Try
            Me.PBarImportFromCsvFile.Visible = False
            Dim result As ImportFromCSVFileResult = e.Result

            If result.Ex IsNot Nothing Then
                mSysArgs.ShowErr(Me, result.Ex)
            Else
                Dim caption As String = "Import from CSV File completed"
                If result.Cancelled Then
                    MessageBoxShowInfo("User clicked cancel", caption)
                Else
                    MessageBoxShowInfo("Import completed", caption)
                End If
            End If
            Me.RefreshData()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub
End Class
