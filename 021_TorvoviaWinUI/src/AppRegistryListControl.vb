Option Explicit On
Option Strict On


Imports System.Reflection
Imports DevExpress.XtraEditors.DXErrorProvider
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid.Views.Base
Imports Torvovia.Core
Imports Torvovia.Interfaces

Public Class AppRegistryListControl

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
    End Sub

#Region " Methods and Properties for initialization"
    ''' <summary>
    ''' Initialize this control, by setting the System arguments of application being used.
    ''' </summary>
    ''' <param name="newBusinessObject">The AppRegistry business object to be used by the control</param>
    ''' <remarks></remarks>
    Public Overloads Sub Init(ByVal newBusinessObject As AppRegistry)
        If newBusinessObject Is Nothing Then Throw New ArgumentNullException("businessObject")
        If newBusinessObject.SysArgs Is Nothing Then Throw New NullReferenceException("SysArgs property of business object is not set")
        Me.BusinessObject = newBusinessObject
        'call shared init
        InitCommon(newBusinessObject.SysArgs)
    End Sub

    ''' <summary>
    ''' Overriden to allow handling of no busness object before initialising base control
    ''' </summary>
    ''' <param name="sysArgs"></param>
    ''' <remarks></remarks>
    Protected Overrides Sub InitCommon(ByVal sysArgs As ISystemArguments)
        'initialise helper classes
        mSysArgs = sysArgs
        Me.objObjectEvents = mSysArgs.ObjectEvents
        'assign datasource if not set
        If Me.BusinessObject Is Nothing Then
            ' BusinessObject is set through the property so the row map is applied to the created
            ' object too.
            Me.BusinessObject = New AppRegistry(sysArgs)
        End If
        ' Enforced (permanent) delete is only offered to users for whom IsTorvoviaUser is true.
        Me.AllowEnforcedDelete = sysArgs.CoreApp.CurrentAppUser.IsTorvoviaUser

        'load controls and perform initial data load
        Me.LoadListControls()
        ' With auto loading off, the caller must call RefreshData itself.
        If Me.EnableAutoDataLoading Then
            RefreshData()
        End If
    End Sub

    'holds the business object
    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Shadows Property BusinessObject() As AppRegistry
        Get
            ' Returns Nothing if DataObject holds any other type.
            If TypeOf Me.DataObject Is AppRegistry Then
                Return DirectCast(Me.DataObject, AppRegistry)
            Else
                Return Nothing
            End If
        End Get
        Set(ByVal Value As AppRegistry)
            Me.DataObject = Value
            If Value IsNot Nothing Then
                With Value
                    ' These map business properties to grid field names. The names must match the
                    ' column FieldNames and the literal column names used elsewhere in this class.
                    .DataRowMapReset()
                    .DataRowMapAdd("AppRegistryID", "ID")
                    .DataRowMapAdd("AppRegistryBranchName", "Branch Name")
                    .DataRowMapAdd("KeyName", "Key Name")
                    .DataRowMapAdd("KeyValue", "Key Value")
                    .DataRowMapAdd("ConcurTimeStamp", "Concur Time Stamp")
                End With
            End If
        End Set
    End Property

    Public Sub LoadListControls()
        'some control properties are in fact dependent on the business object, in this case however, there arent any
        'prevent the filter changes from fireing events once
        Dim blnAutoRefresh As Boolean
        ' Any filter setup belongs between saving and restoring this flag, so that it doesn't
        ' trigger a refresh for each change.
        blnAutoRefresh = Me.AutoRefreshOnFilterChanged
        Me.AutoRefreshOnFilterChanged = False
        Me.AutoRefreshOnFilterChanged = blnAutoRefresh
    End Sub
#End Region

#Region " Abstract Implementation implementation"
    Private Sub AppRegistryListControl_FetchGridArguments(ByVal sender As Object, ByVal gridRefreshArgs As GridRefreshArguments) Handles MyBase.FetchGridArguments
        Dim filters As New AppRegistry.FilterArguments
        gridRefreshArgs.FilterArgs = filters
    End Sub

    Public Overrides Sub RefreshData()
        If Me.GridUpdateInProgress Then Return
        Try
            'ensure arguments are reset together
            'clear the gridview columns so that they do not appear in the grid,
            'unless of cause a layout is loaded for a gridview (in which case they are cleared before loading the layout)
            If Me.GridView IsNot Nothing AndAlso Not Me.CustomLayoutLoaded Then
                ' This clears the designer columns as well. AfterRefreshData re-hides the ID and
                ' time stamp columns and reapplies the editors.
                Me.GridView.Columns.Clear()
            End If
            'then refresh
            MyBase.RefreshData()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Public Function SaveChanges() As Boolean
        Return HandleGridSave()
    End Function

    Public Overrides Sub EditRecordShow(ByVal sender As Object, ByVal e As EditRecordShowArguments)
        Try
            'create a new instance of the control of the boundObject and add this current id to the list of allowed ids
            'Grab the UniqueIDs to show (or show all)
            Dim iID As Integer
            Dim SystemDefaults As New List(Of DefaultValue)
            Dim ctrlEdit As AppRegistryEdit
            ' No key means a new record. iID stays 0.
            If e.KeyValues Is Nothing Then
                ctrlEdit = New AppRegistryEdit(mSysArgs)
                ctrlEdit.SourceGridView = GridView
                ctrlEdit.OpenForm(iID, SystemDefaults)
                ctrlEdit.UIHasErrors()
            Else
                If TypeOf (e.KeyValues) Is IList Then
                    ' Only the first key of a list is opened.
                    iID = CType(CType(e.KeyValues, IList)(0), Integer)
                Else
                    iID = CType(e.KeyValues, Integer)
                End If

                'check to see if the requested edit form is already open
                For Each frm As Form In System.Windows.Forms.Application.OpenForms
                    ' An edit form already open for the same Id is brought forward instead of
                    ' opening a second one.
                    If frm.Name = "AppRegistryEdit" AndAlso Not frm.IsDisposed Then
                        ctrlEdit = CType(frm, AppRegistryEdit)
                        If CInt(ctrlEdit.Id) = iID Then
                            'the info on the correct form has been found
                            With ctrlEdit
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
                ctrlEdit = New AppRegistryEdit(mSysArgs)
                ctrlEdit.SourceGridView = Me.GridView
                ctrlEdit.OpenForm(iID, SystemDefaults)
            End If
        Catch objException As Exception
            mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & MethodBase.GetCurrentMethod().Name, objException)
        End Try
    End Sub

    Public Overrides Sub DeleteRecordShow(ByVal sender As Object, ByVal e As DeleteRecordShowArguments)
        Const SAVE_CAPTION As String = "Delete App Registry Record"

        Dim lstID As List(Of Object)

        If TypeOf e.KeyValues Is IList Then
            lstID = CType(e.KeyValues, List(Of Object))
            If lstID.Count = 0 Then
                MessageBoxShow("No records have been selected", "Delete App Registry record(s)", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
        Else
            lstID = New List(Of Object)
            lstID.Add(e.KeyValues)
        End If

        Dim strForceDeleteText As String = ""
        If Me.AllowEnforcedDelete AndAlso Not Me.HideDeleted Then strForceDeleteText = "Do you want to PERMANTLY "
        ' Button2 makes No the default, so pressing Enter does not delete.
        If MessageBoxShow(strForceDeleteText & "Delete the " & lstID.Count.ToString & " selected App Registry record(s)?", "Delete App Registry Records", MessageBoxButtons.YesNo, MessageBoxIcon.Question, Windows.Forms.MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then Exit Sub

        'check to make sure the delete is possible (usually business object)
        Dim methodResult As IMethodResult
        For Each tmpKey As Object In lstID
            ' Keys that no longer exist skip the check but are still passed to the batch delete
            ' below.
            If Me.BusinessObject.RecordExists(tmpKey) Then
                'must delete here so business object is a diferent one
                methodResult = Me.BusinessObject.DeleteRecordOK(tmpKey)
                ' A single key that fails or has an error message stops the whole delete before
                ' the batch call, so no record is deleted. Successful needs no action, and a
                ' warning asks the user before checking the next key.
                Select Case methodResult.Result
                    Case IMethodResult.MethodResultStatus.Successful
                    Case IMethodResult.MethodResultStatus.SuccessfulWithWarning
                        If Len(methodResult.ErrorMessage) > 0 Then
                            'unsuccesfull due to error (could not delete)
                            MessageBoxShow(methodResult.ErrorMessage, SAVE_CAPTION, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                            Exit Sub
                        Else
                            If MessageBoxShow("Warning: " & vbNewLine & methodResult.WarningMessage & vbNewLine & "Continue ?", "Remove App Registry Record", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                                Exit Sub
                            End If
                        End If
                    Case Else
                        mSysArgs.ShowErr(Me, methodResult)
                        Exit Sub
                End Select
            End If
        Next

        'Time to delete all the records in one batch
        Try
            ' Every path after CacheStart ends in either CacheDrop or CacheCommit.
            objObjectEvents.CacheStart()
            ' The permanent-delete flag uses the same condition as the PERMANTLY wording in the
            ' prompt. Permanent deletes therefore only happen for users allowed enforced delete,
            ' and only while deleted records are shown.
            methodResult = Me.BusinessObject.DeleteRecordsByIds(lstID.ToArray, False, True, Me.AllowEnforcedDelete And Not Me.HideDeleted)
            If methodResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                objObjectEvents.CacheDrop()
                mSysArgs.ShowErr(Me, methodResult)
                Exit Sub
            End If
            mSysArgs.ObjectEvents.ObjectChanged(Me.BusinessObject.GetType.Name, IObjectEvents.zalbeRexAction.Deleted, lstID)
            Threading.Thread.Sleep(1000)
            objObjectEvents.CacheCommit()
            ' The deleted-date filter moves to the server's current time only when deleted records
            ' are hidden by date.
            If Me.UsesDeletedDate And Me.HideDeleted Then
                Me.DeletedDate = mSysArgs.GetServerDate
            End If
        Catch ex As Exception
            objObjectEvents.CacheDrop()
            mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & MethodInfo.GetCurrentMethod.Name, ex)
        End Try

    End Sub

    Private Sub AppRegistryListControl_InitNewRow(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.InitNewRowEventArgs) Handles MyBase.InitNewRow
        Try
            Dim tmpRow As DataRow = CType(sender, DevExpress.XtraGrid.Views.Base.ColumnView).GetDataRow(e.RowHandle)
            'We must set the parent key before setting the defaults, so that source columns 
            'dependent on the parent can always be filled by the source column default method
            BusinessObject.InitDataRow(tmpRow)
            If Len(ParentKeyColumnName) > 0 Then
                'We use -1 as the parent ID
                'When the record is saved this will be replaced with the correct
                'key value in the database
                tmpRow.Item(ParentKeyColumnName) = -1 
            End If
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Public Overrides Sub OnValidateGridRow(ByVal view As DevExpress.XtraGrid.Views.Grid.GridView, ByVal row As DataRow, ByVal e As DevExpress.XtraGrid.Views.Base.ValidateRowEventArgs)
        Try
            Dim methodResult As IMethodResult
            Dim gridColumnName As String
            Dim valResults As List(Of IValidateRecordResult)
            ' This is set here and never reset in this class, so it stays set for SaveRecord in
            ' HandleGridSave as well. Uniqueness is checked against the grid's own table below
            ' instead.
            BusinessObject.SkipDbUniquesness = True
            view.ClearColumnErrors()
            row.ClearErrors()
            methodResult = BusinessObject.OpenDataRow(row)
            If methodResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                e.Valid = False
                e.ErrorText = methodResult.ErrorMessage
                Exit Sub
            End If
            'after assigning the values from the grid row to the business object properties, get the business object to validate the record
            valResults = BusinessObject.ValidateRecord()
            ' This error is keyed on AppRegistryID, which maps to the hidden "ID" column. It
            ' therefore always lands in the tooltip text rather than as a column error.
            If Not BusinessObject.FetchListTestUnique(DirectCast(Me.GridDatasource, System.Data.DataTable), row) Then
                valResults.Add(New ValidateRecordResult("AppRegistryID", "Record already exists."))
            End If

            If valResults.Count > 0 Then
                e.Valid = False
                Dim strTooltipError As String = ""
                For Each tmpResult As ValidateRecordResult In valResults
                    ' This maps the business field name to the grid column name, e.g. "KeyName" to
                    ' "Key Name".
                    gridColumnName = BusinessObject.GetDataRowMapFieldName(tmpResult.FieldName)
                    'need also to check if field is visible to user not only if it is present, if not visible, then toolbar message, else field error message
                    If view.Columns(gridColumnName) IsNot Nothing Then
                        If view.Columns(gridColumnName).VisibleIndex < 0 Then
                            'column may not be visible
                            strTooltipError += tmpResult.ErrorMessage & ControlChars.CrLf
                        Else
                            view.SetColumnError(view.Columns(gridColumnName), tmpResult.ErrorMessage, DevExpress.XtraEditors.DXErrorProvider.ErrorType.Warning)
                        End If
                    Else
                        'column not shown on the grid, so show error as tooltip
                        strTooltipError += tmpResult.ErrorMessage & ControlChars.CrLf
                    End If
                Next
                ' ErrorText holds only the messages for hidden or absent columns. The row can be
                ' invalid with an empty ErrorText when every error is shown on a visible column.
                e.ErrorText = strTooltipError
                row.RowError = strTooltipError
            Else
                e.ErrorText = ""
                e.Valid = True
            End If
        Catch ex As Exception
            ' If an exception is thrown, the row is marked as not valid.
            e.Valid = False
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Public Overrides Function HandleGridSave() As Boolean
        Dim rowSaveResult As IMethodResult
        Dim tabData As System.Data.DataTable = Nothing
        Try
            ' While this flag is set, RefreshData and the object-changed handler return early, so
            ' a save cannot be interrupted by a reload.
            Me.GridUpdateInProgress = True
            ' Only a DataTable, or a DataView over one, can be saved. Any other source fails
            ' before CacheStart, so nothing needs dropping.
            Select Case Me.Grid.DataSource.GetType.Name
                Case "DataTable"
                    tabData = CType(Me.Grid.DataSource, System.Data.DataTable)
                Case "DataView"
                    tabData = CType(Me.Grid.DataSource, System.Data.DataView).Table
                Case Else
                    mSysArgs.ShowErr(Me, "Grid Datasource is not able to be saved! (non Datatable)")
                    Return False
            End Select
            ' An empty table starts no cache and returns True.
            If tabData IsNot Nothing AndAlso tabData.Rows.Count > 0 Then
                objObjectEvents.CacheStart()
                For Each tmpRow As DataRow In tabData.Rows
                    Select Case tmpRow.RowState
                        Case System.Data.DataRowState.Added, System.Data.DataRowState.Modified
                            rowSaveResult = BusinessObject.OpenDataRow(tmpRow)
                            If rowSaveResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                                objObjectEvents.CacheDrop()
                                mSysArgs.ShowErr(Me, rowSaveResult)
                                Return False
                            End If
                            Dim rowEvent As New ValidateRowEventArgs(0, tmpRow)
                            ' Validation opens the row into the business object again. After it
                            ' passes, the business object holds this row's values for SaveRecord.
                            Me.OnValidateGridRow(Me.gvList, tmpRow, rowEvent)
                            If Not rowEvent.Valid Then
                                objObjectEvents.CacheDrop()
                                If Len(rowEvent.ErrorText) > 0 Then
                                    mSysArgs.ShowErr(Me, rowEvent.ErrorText)
                                End If
                                Return False
                            End If
                            rowSaveResult = BusinessObject.SaveRecord()
                            Select Case rowSaveResult.Result
                                Case IMethodResult.MethodResultStatus.Successful
                                    ' Column 0 is taken to be the ID, so new rows get the key
                                    ' assigned by the save.
                                    If Not tmpRow.Item(0).Equals(BusinessObject.ID) Then
                                        tmpRow.Item(0) = BusinessObject.ID
                                    End If
                                    If Not tmpRow.Item("Concur Time Stamp").Equals(BusinessObject.ConcurTimeStamp) Then
                                        tmpRow.Item("Concur Time Stamp") = BusinessObject.ConcurTimeStamp
                                    End If
                                    ' Each row is accepted as soon as it is saved. If a later row
                                    ' fails, the saved rows are not Added or Modified any more and
                                    ' are not saved again on the next attempt.
                                    tmpRow.AcceptChanges()
                                Case Else
                                    objObjectEvents.CacheDrop()
                                    mSysArgs.ShowErr(Me, rowSaveResult)
                                    Return False
                            End Select
                    End Select
                Next
                tabData.AcceptChanges()
                objObjectEvents.CacheObjectTypeCommit()
            End If
            Return True
        Catch ex As Exception
            objObjectEvents.CacheDrop()
            mSysArgs.ShowErr(Me, ex)
        Finally
            Me.GridUpdateInProgress = False
        End Try
        ' This line is only reached after an exception.
        Return False
    End Function

    Private Sub AppRegistryListControl_AfterRefreshData(ByVal sender As Object) Handles MyBase.AfterRefreshData
        If Me.GridView IsNot Nothing AndAlso Not Me.CustomLayoutLoaded Then
            With Me.GridView
                Try
                    .BeginUpdate()
                    ' Column 0 is again taken to be the ID. The time stamp column must exist under
                    ' this exact name.
                    If .Columns.Count > 0 Then
                        .Columns(0).Visible = False
                        .Columns.Item("Concur Time Stamp").Visible = False
                        If Me.GridEditable Then
                            'Now apply special columns
                            Dim tmpCol As DevExpress.XtraGrid.Columns.GridColumn
                            For Each tmpCol In .Columns
                                If tmpCol.Visible Then
                                    Select Case tmpCol.FieldName
                                        Case "Branch Name"
                                            tmpCol.ColumnEdit = riTxtAppRegistryBranchName
                                        Case "Key Name"
                                            tmpCol.ColumnEdit = riTxtKeyName
                                        Case "Key Value"
                                            tmpCol.ColumnEdit = riTxtKeyValue
                                        Case Else
                                            ' Any other visible column is read-only. The ID and
                                            ' time stamp were hidden above and are skipped by the
                                            ' Visible check.
                                            tmpCol.OptionsColumn.AllowEdit = False
                                    End Select
                                End If
                                tmpCol = Nothing
                            Next
                        End If
                        Dim tmpParentIDColumn As String = ParentKeyColumnName
                        Me.VisibleColumnIndexesReset()
                        If Me.GridView.FocusedColumn IsNot Nothing AndAlso Me.GridView.FocusedColumn.VisibleIndex < 0 Then
                            'focused column is no longer visible, so find another column which is visible and set focus to it
                            For Each tmpCol As DevExpress.XtraGrid.Columns.GridColumn In Me.GridView.VisibleColumns
                                If tmpCol.OptionsColumn.AllowFocus Then
                                    Me.GridView.FocusedColumn = tmpCol
                                    Exit For
                                End If
                            Next
                        End If
                        UIHelper.XtraGridViewSetAllGridColumnAlignsByDataType(Me.GridView)
                        ' Auto width is turned off so BestFitColumns can size each column. The
                        ' saved layout is loaded last, so its widths win.
                        .OptionsView.ColumnAutoWidth = False
                        .BestFitColumns()
                        Me.LoadGridLayout(mSysArgs)
                    End If
                Catch ex As Exception
                    mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & MethodInfo.GetCurrentMethod.Name, ex)
                Finally
                    ' EndUpdate is in Finally so the grid resumes painting even after an error.
                    .EndUpdate()
                End Try
            End With
        End If
    End Sub

    Private Sub objObjectEvents_evtObjectChanged(ByVal ObjectType As String, ByVal Action As IObjectEvents.zalbeRexAction, ByVal Values As Object) Handles objObjectEvents.evtObjectChanged
        Try
            If Me.IsDisposed Then Exit Sub
            If Me.GridUpdateInProgress Then Exit Sub
            ' This Event must be fired when records are Copied, Added, Modified or Deleted, and must return 
            ' either a corresponding single key-value of the record being added or deleted or a List of key 
            ' values for a list of multiple objects (this could be empty in the case of an empty list)

            Select Case ObjectType
                Case "AppRegistry"
                    Select Case Action
                        'Copy/Add
                        Case IObjectEvents.zalbeRexAction.Added, IObjectEvents.zalbeRexAction.Copy
                            ' In an editable grid, added and copied records are not reloaded from
                            ' change events.
                            If Me.GridEditable Then Exit Sub
                            CheckForChangesAndRefreshData(Values, "")
                            'Delete
                        Case IObjectEvents.zalbeRexAction.Deleted
                            With Me.gvList
                                Dim iFocusedRow As Integer = .FocusedRowHandle
                                Me.BaseRowRemoveById(Values, "")
                                ' The focus is clamped to the last remaining row. For example,
                                ' with 5 rows and row 4 focused, removing one leaves 4 rows and
                                ' selects row 3. An empty grid gives -1.
                                If iFocusedRow > .RowCount - 1 Then
                                    iFocusedRow = .RowCount - 1
                                End If
                                .SelectRow(iFocusedRow)
                            End With
                        Case IObjectEvents.zalbeRexAction.Linked
                            CheckForChangesAndRefreshData()
                        Case Else
                            'Do Nothing
                    End Select
            End Select
        Catch ex As Exception
            mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & MethodInfo.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    Private Sub objObjectEvents_evtSendMessage(ByVal MessageId As Long, ByVal Message As Object) Handles objObjectEvents.evtSendMessage
    End Sub

#End Region

#Region " Printing Functionality "
    Private Function GetReportCriteria() As String
        Return ""
    End Function

    Public Overrides Sub PrintGrid(ByVal previewFirst As Boolean)
        Dim beforePrint As New BeforeGridPrintEventArguments()
        Try
            'add in title (default values already set)
            beforePrint.Title = "App Registry List"
            beforePrint.SubTitle = ""
            beforePrint.Criteria = Me.GetReportCriteria
            beforePrint.UserName = mSysArgs.AppUserName
            beforePrint.FooterText = ""
            'set printing to landscape if we have more than 4 columns
            beforePrint.Landscape = (Me.GridView.Columns.Count > 4)
            'Call to the Base Printing method
            MyBase.BasePrintGrid(previewFirst, beforePrint)
        Catch ex As Exception
            mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & MethodInfo.GetCurrentMethod.Name, ex)
        End Try
    End Sub
#End Region

#Region " Allow Caller specific funtionality to be added in..."

    Private Sub AppRegistryListControl_ReactivateDeleted(ByVal value As Object) Handles MyBase.ReactivateDeleted
        Try
            Dim objData As AppRegistry = Me.BusinessObject
            If TypeOf value Is IList Then
                For Each tmpMainKey As Object In DirectCast(value, List(Of Object))
                Next
            End If
        Catch ex As Exception
            mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & MethodInfo.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    Private Sub AppRegistryListControl_DeletedDateChanged(ByVal value As Date) Handles MyBase.DeletedDateChanged
        Try
            'NB it does not seem to run the deleted date changed event when ever the deleted hide changes.
            'when false it will also cause a refresh (as it should anyway)
            'If refresh data is called and the hide deleted is false, then deleted records will be fetched
            If Me.AutoRefreshOnFilterChanged Then RefreshData()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

#End Region


End Class
