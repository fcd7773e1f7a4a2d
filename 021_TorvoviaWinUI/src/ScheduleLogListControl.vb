' Provides a filterable, editable grid of schedule log records, with two combo boxes (schedule
' process and importance) that narrow each data fetch. Init or InitCommon must run first, because
' they set mSysArgs, which every later call reads; they then fill the combos and may load data.
' After each load the columns are hidden, formatted and sized, unless a custom layout is loaded.
' Edits are saved row by row through the ScheduleLog business object, deletes are checked and
' confirmed per record, and object-change notifications update or prune the rows.
' GridUpdateInProgress is shared between saving, refreshing and the change handler so a save
' cannot be interrupted by a reload.
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls

Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports System.Reflection


Public Class ScheduleLogListControl
    Inherits BaseListControl

    ''' <summary>
    ''' Fixed grid column position handed to the row-style helper so each row can be coloured by
    ''' importance, so it must match where the importance column sits in the loaded data.
    ''' </summary>
    Private Const ImportanceColumnIndex As Integer = 5

    Public Overloads Sub Init(businessObject As ScheduleLog)
        ' Both checks run before anything is assigned, so a bad argument leaves the control's
        ' current business object unchanged.
        If businessObject Is Nothing Then Throw New ArgumentNullException("businessObject")
        If businessObject.SysArgs Is Nothing Then Throw New NullReferenceException("SysArgs property of business object is not set")
        Me.BusinessObject = businessObject
        ' BusinessObject is assigned before InitCommon so that InitCommon keeps it instead of
        ' creating a default ScheduleLog.
        InitCommon(businessObject.SysArgs)
    End Sub

    ''' <summary>
    ''' mSysArgs must be set before LoadListControls and RefreshData, since both read it. Enforced
    ''' (permanent) delete is only allowed for users where IsTorvoviaUser is true.
    ''' </summary>
    Protected Overrides Sub InitCommon(sysArgs as ISystemArguments)
        mSysArgs = sysArgs
        objObjectEvents = mSysArgs.ObjectEvents
        ' A default ScheduleLog is created only when none is set, and it uses the same sysArgs as
        ' the rest of the control.
        If BusinessObject Is Nothing Then BusinessObject = New ScheduleLog(sysArgs)
        AllowEnforcedDelete = sysArgs.CoreApp.CurrentAppUser.IsTorvoviaUser
        LoadListControls
        ' With EnableAutoDataLoading off, no data is fetched here and the caller must call
        ' RefreshData after setting the filters.
        If EnableAutoDataLoading Then RefreshData()
    End Sub


    ''' <summary>
    ''' When true, the post-load layout hides every column except Dated, Information and Importance.
    ''' </summary>
    Public Property MiniVersion As Boolean

    <System.ComponentModel.Browsable(False)>
    <System.ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Property BusinessObject() As ScheduleLog
        Get
            ' The business object lives in the base class's DataObject, so this returns Nothing
            ' when DataObject holds any other type.
            If TypeOf DataObject Is ScheduleLog Then
                Return DirectCast(DataObject, ScheduleLog)
            Else
                Return Nothing
            End If
        End Get
        Set(ByVal value As ScheduleLog)
            DataObject = value
            If Not value Is Nothing Then
                With value
                    ' The field-to-caption map is rebuilt on every assignment; validation looks up
                    ' grid columns through it, and HandleGridSave writes back through the Concur
                    ' Time Stamp caption.
                    .DataRowMapReset()
                    .DataRowMapAdd("ScheduleLogId", "ID")
                    .DataRowMapAdd("ConcurTimeStamp", "Concur Time Stamp")
                End With
            End If
        End Set
    End Property

    <System.ComponentModel.Browsable(False)>
    <System.ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Property ScheduleProcessId() As Integer
        Get
            ' When the combo's EditValue is Nothing, CType gives 0, which the rest of the control
            ' treats as no process chosen.
            Return CType(CmbScheduleProcessId.EditValue, Integer)
        End Get
        Set(ByVal value As Integer)
            CmbScheduleProcessId.EditValue = value
        End Set
    End Property

    '==================================
    ' T1 ScheduleProcess
    '------------------
    Private mScheduleProcess As ScheduleProcess

    Public ReadOnly Property ScheduleProcess() As ScheduleProcess
        Get
            ' Created on first read with mSysArgs, so this property can only be used after
            ' InitCommon.
            If mScheduleProcess Is Nothing Then
                mScheduleProcess = New ScheduleProcess(mSysArgs)
                mScheduleProcess.AddNew()
            End If
            With mScheduleProcess
                ' The cached record is re-synced with the combo on every read: a selected id of 0
                ' resets it to a blank new record, any other id reopens that record. Example:
                ' cache holds id 3 and the combo shows 7, so record 7 is opened; if it shows 3,
                ' nothing is reloaded.
                If CType(.ID, Integer) <> ScheduleProcessId Then
                    If ScheduleProcessId = 0 Then
                        .AddNew()
                    Else
                        Dim method = .OpenRecord(ScheduleProcessId)
                        If method.Result <> IMethodResult.MethodResultStatus.Success Then
                            ' The cache is cleared before throwing so the next read starts again
                            ' from a fresh blank record rather than a half-opened one.
                            mScheduleProcess = Nothing
                            Throw New ApplicationException("Unable to open ScheduleProcess record. " + method.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return mScheduleProcess
        End Get
    End Property

    <System.ComponentModel.Browsable(False)>
    <System.ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Property ScheduleLogImportanceId() As Integer
        Get
            Return CType(CmbScheduleLogImportanceId.EditValue, Integer)
        End Get
        Set(ByVal value As Integer)
            CmbScheduleLogImportanceId.EditValue = value
        End Set
    End Property

    '==================================
    ' T2 ScheduleLogImportance
    '------------------
    Private mScheduleLogImportance As ScheduleLogImportance

    ''' <summary>
    ''' Same lazy create-and-sync pattern as ScheduleProcess, keyed on the importance combo's value.
    ''' </summary>
    Public ReadOnly Property ScheduleLogImportance() As ScheduleLogImportance
        Get
            If mScheduleLogImportance Is Nothing Then
                mScheduleLogImportance = New ScheduleLogImportance(mSysArgs)
                mScheduleLogImportance.AddNew()
            End If
            With mScheduleLogImportance
                If CType(.ID, Integer) <> ScheduleLogImportanceId Then
                    If ScheduleLogImportanceId = 0 Then
                        .AddNew()
                    Else
                        Dim method = .OpenRecord(ScheduleLogImportanceId)
                        If method.Result <> IMethodResult.MethodResultStatus.Success Then
                            mScheduleLogImportance = Nothing
                            Throw New ApplicationException("Unable to open ScheduleLogImportance record. " + method.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return mScheduleLogImportance
        End Get
    End Property


    Public Sub LoadListControls()
        ' Automatic refresh is switched off while the combos are filled and cleared, since each
        ' EditValue change would otherwise call RefreshData; the saved setting is restored at the
        ' end.
        Dim cachedAutoRefreshOnFilterChanged As Boolean = AutoRefreshOnFilterChanged
        AutoRefreshOnFilterChanged = False

        '----------------------------------------------------------
        ' ScheduleProcess related list
        ControlLoadsModule.CmbScheduleProcessIdLoad(mSysArgs, CmbScheduleProcessId, Torvovia.Interfaces.Constants.addItemIndex.none, DeletedDate)
        ' Assigning Nothing to this Integer property stores 0, so the list starts with no process
        ' filter.
        ScheduleProcessId = Nothing

        '----------------------------------------------------------
        ' ScheduleLogImportance related list
        ControlLoadsModule.CmbScheduleLogImportanceIdLoad(mSysArgs, CmbScheduleLogImportanceId, Torvovia.Interfaces.Constants.addItemIndex.none, DeletedDate)
        ' Likewise clears the importance filter to 0.
        ScheduleLogImportanceId = Nothing

        AutoRefreshOnFilterChanged = cachedAutoRefreshOnFilterChanged
    End Sub

    ''' <summary>
    ''' Builds the filter for each fetch; comparing an Integer with Nothing tests against 0, so a
    ''' combo value of 0 adds no criterion and means all records.
    ''' </summary>
    Private Sub ScheduleLogListControl_FetchGridArguments(sender As Object, gridRefreshArgs As GridRefreshArguments) Handles Me.FetchGridArguments
        Dim criteria = New ScheduleLog.FilterArguments
        With criteria
            If Not ScheduleProcessId = Nothing Then
                .ScheduleProcessId("=") = ScheduleProcessId
            End If
            If Not ScheduleLogImportanceId = Nothing Then
                .ScheduleLogImportanceId("=") = ScheduleLogImportanceId
            End If
            ' When deleted rows are shown, only those with DeletedDate on or after the control's
            ' DeletedDate are included; with HideDeleted on, no date criterion is added here.
            If Not HideDeleted Then
                .DeletedDate(">=") = DeletedDate
            End If
        End With
        gridRefreshArgs.FilterArgs = criteria
    End Sub
    Public Overrides Sub RefreshData()
        ' Returns at once while HandleGridSave is writing rows, so a filter change or event during
        ' a save cannot reload the grid under it.
        If GridUpdateInProgress Then Exit Sub
        Try
            If Not GridView Is Nothing Then
                ' Columns are dropped before reloading so the post-load layout works on a fresh
                ' column set, except when a custom layout is loaded and must be kept.
                If Not CustomLayoutLoaded Then
                    GridView.Columns.Clear()
                End If
            End If
            MyBase.RefreshData()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    ''' <summary>
    ''' True when nothing needed saving or every changed row saved; False after the first failure,
    ''' which has already been shown to the user.
    ''' </summary>
    Public Function SaveChanges() As Boolean
        Return HandleGridSave()
    End Function


    Public Overrides Sub EditRecordShow(sender As Object, e As EditRecordShowArguments)
        Dim id As Integer = 0
        Try
            ' The current combo values are passed as defaults so a new record starts with the same
            ' process and importance; 0 is passed when no filter is chosen.
            Dim defaultValues As New List(Of DefaultValue)
            defaultValues.Add(New DefaultValue("ScheduleProcessId", ScheduleProcessId))
            defaultValues.Add(New DefaultValue("ScheduleLogImportanceId", ScheduleLogImportanceId))
            ' No key values means a new record, opened with id 0.
            If e.KeyValues Is Nothing Then
                '==================================
                ' Create New
                '-----------------
                Dim value As New ScheduleLogEdit(mSysArgs)
                value.SourceGridView = GridView
                value.OpenForm(id, defaultValues)
                value.UIHasErrors()
            Else
                '==================================
                ' ReOpen Existing
                '-----------------
                If TypeOf e.KeyValues Is IList Then
                    ' Keys may arrive as a list, in which case only the first is edited, or as a
                    ' single value.
                    id = CInt(CType(e.KeyValues, IList)(0))
                Else
                    id = CType(e.KeyValues, Integer)
                End If

                ' Look for existing instance
                For Each formWindow As Form In System.Windows.Forms.Application.OpenForms
                    ' Open edit forms are matched first by Name, then by Id; a match is restored
                    ' if minimised, shown, brought to the front and pointed at this grid instead
                    ' of opening a second copy.
                    If formWindow.Name = "ScheduleLogEdit" Then
                        If Not formWindow.IsDisposed Then
                            Dim value As ScheduleLogEdit = CType(formWindow, ScheduleLogEdit)
                            If CType(value.Id, Integer) = id Then
                                With value
                                    .SourceGridView = GridView
                                    If .WindowState = FormWindowState.Minimized Then .WindowState = FormWindowState.Normal
                                    .Visible = True
                                    .BringToFront()
                                End With
                                Exit Sub
                            End If
                        End If
                    End If
                Next

                ' OpenForm new instance
                Dim value2 As New ScheduleLogEdit(mSysArgs)
                value2.SourceGridView = GridView
                value2.OpenForm(id, defaultValues)
            End If
        Catch ex As Exception
            ' The class and method names are included so the error shows where it came from.
            mSysArgs.ShowErr(Me, Me.GetType.Name + " ." + MethodInfo.GetCurrentMethod.Name, ex)
        End Try
    End Sub


    Public Overrides Sub DeleteRecordShow(sender As Object, e As DeleteRecordShowArguments)
        Dim displayHelpText As String = "Delete Schedule Log Record"
        Dim keys As List(Of Object)
        ' A list of keys must not be empty; a single key is wrapped in a one-item list so the rest
        ' of the method treats both cases alike.
        If TypeOf e.KeyValues Is IList Then
            keys = CType(e.KeyValues, List(Of Object))
            If keys.Count = 0 Then
                MessageBoxShow("No records have been selected", "Delete Schedule Log record(s)", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
        Else
            keys = New List(Of Object)
            keys.Add(e.KeyValues)
        End If

        Dim enforcePermanentlyHelpText As String = ""
        ' The prompt mentions permanent deletion only under the same condition passed as the
        ' enforce flag to DeleteRecordsByIds below: the user may enforce deletes and deleted rows
        ' are visible.
        If AllowEnforcedDelete AndAlso Not HideDeleted Then enforcePermanentlyHelpText = "Do you want to PERMANENTLY "
        ' Button2, the No button, is the default, so pressing Enter cancels.
        Dim response = MessageBoxShow(String.Format("{0} Delete the {1} selected Schedule Log record(s)?", enforcePermanentlyHelpText, keys.Count.ToString), "Delete Schedule Log Records", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
        If response = Windows.Forms.DialogResult.No Then Exit Sub

        ' Each key still present is checked with DeleteRecordOK before anything is deleted. A
        ' warning with an error message is shown and stops the whole delete, a warning without one
        ' asks whether to continue, and any other non-success result is shown as an error and
        ' stops it. Keys no longer present skip the check but are still passed to the delete
        ' below.
        For Each key In keys
            If BusinessObject.RecordExists(key) Then
                Dim method As IMethodResult = BusinessObject.DeleteRecordOK(key)
                Select Case method.Result
                    Case IMethodResult.MethodResultStatus.Success

                    Case IMethodResult.MethodResultStatus.Warning
                        If Len(method.ErrorMessage) > 0 Then
                            MessageBoxShow(method.ErrorMessage, displayHelpText, MessageBoxButtons.OK, MessageBoxIcon.Information)
                            Exit Sub
                        End If
                        response = MessageBoxShow(String.Format("Warning: {0} {1}{2}Continue ?", Chr(13) + Chr(10), method.WarningMessage, Chr(13) + Chr(10)), "Remove Schedule Log Record", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                        If response = Windows.Forms.DialogResult.No Then Exit Sub

                    Case Else
                        MessageBoxShowErr(method.ErrorMessage, "")
                        Exit Sub
                End Select
            End If
        Next

        Try
            ' CacheStart is paired with CacheCommit on success and with CacheDrop on every failure
            ' path, including exceptions.
            objObjectEvents.CacheStart()
            ' The last flag is true only when the user may enforce deletes and deleted rows are
            ' shown.
            Dim method As IMethodResult = BusinessObject.DeleteRecordsByIds(keys.ToArray, False, True, AllowEnforcedDelete And Not HideDeleted)
            If method.Result <> IMethodResult.MethodResultStatus.Success Then
                objObjectEvents.CacheDrop()
                mSysArgs.ShowErr(Me, method)
                Exit Sub
            Else
                ' The DeleteRecord notification carries all keys; this control's own change
                ' handler uses it to remove the rows from the grid.
                mSysArgs.ObjectEvents.ObjectChanged(BusinessObject.GetType.Name, IObjectEvents.zalbeRexAction.DeleteRecord, keys)
            End If
            ' The following lines stop small servers going haywire refreshing twice as much as needed.
            System.Threading.Thread.Sleep(1000)
            objObjectEvents.CacheCommit()
            ' With deleted rows hidden, DeletedDate is moved up to the server's current date after
            ' the delete.
            If UsesDeletedDate And HideDeleted Then DeletedDate = mSysArgs.GetServerDate
        Catch ex As Exception
            objObjectEvents.CacheDrop()
            mSysArgs.ShowErr(Me, Me.GetType.Name + " ." + MethodInfo.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    Public Overrides Sub gvList_RowStyle(sender As Object, e As RowStyleEventArgs) Handles gvList.RowStyle
        ' Row colouring is skipped while initialising and in the designer.
        If IsInitializing Or DesignMode Then Exit Sub
        RenreLorSchedule.SetImportanceDrawingColour(sender, e, ImportanceColumnIndex)
    End Sub

    Private Sub ScheduleLogListControl_InitNewRow(sender As Object, e As DevExpress.XtraGrid.Views.Grid.InitNewRowEventArgs) Handles Me.InitNewRow
        Try
            ' The new row is first filled with the business object's defaults, then given the
            ' current filter values so it matches the active filter.
            Dim datarow As DataRow = CType(sender, GridView).GetDataRow(e.RowHandle)
            BusinessObject.InitDataRow(datarow)
            ' When a parent key column is set, it is given -1 in the new row.
            If Len(ParentKeyColumnName) > 0 Then datarow(ParentKeyColumnName) = -1
            'T1
            If Not ScheduleProcessId = Nothing Then
                datarow("ScheduleProcessId") = ScheduleProcessId
            End If
            'T2
            If Not ScheduleLogImportanceId = Nothing Then
                datarow("ScheduleLogImportanceId") = ScheduleLogImportanceId
            End If
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Grid input validation
    ''' Validates the current DataRow then in a collection marks error columns on the grid row
    ''' </summary>
    ''' <param name="view"></param>
    ''' <param name="row"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Public Overrides Sub OnValidateGridRow(ByVal view As DevExpress.XtraGrid.Views.Grid.GridView, ByVal row As System.Data.DataRow, ByVal e As DevExpress.XtraGrid.Views.Base.ValidateRowEventArgs)
        Try
            ' Uniqueness is checked further down against the grid's data source with
            ' FetchListTestUnique, with SkipDbUniquesness set beforehand.
            BusinessObject.SkipDbUniquesness = True
            ' Earlier column and row errors are cleared first so errors fixed since the last
            ' attempt do not remain.
            view.ClearColumnErrors()
            row.ClearErrors()

            ' The row must load into the business object before validation; if it does not, the
            ' row is rejected with the load error.
            Dim method As IMethodResult = BusinessObject.OpenDataRow(row)
            If method.Result <> IMethodResult.MethodResultStatus.Success Then
                e.Valid = False
                e.ErrorText = method.ErrorMessage
                Exit Sub
            End If

            Dim validateErrors As List(Of IValidateRecordResult) = BusinessObject.ValidateRecord
            ' A duplicate within the grid data is reported against the ScheduleLogId field.
            If Not BusinessObject.FetchListTestUnique(GridDatasource, row) Then
                validateErrors.Add(New Torvovia.Core.ValidateRecordResult("ScheduleLogId", "Record already exists."))
            End If
            If validateErrors.Count > 0 Then
                e.Valid = False
                Dim fieldErrors As String = ""
                Dim fieldName As String
                ' Each error is mapped to its grid column: on a visible column it is shown on that
                ' cell, otherwise it is added to a text that becomes both the row error and the
                ' event's error text. Example: one error on a visible column and one on a hidden
                ' column leave one cell error and a one-line row error.
                For Each validationResult As Torvovia.Core.ValidateRecordResult In validateErrors
                    fieldName = BusinessObject.GetDataRowMapFieldName(validationResult.FieldName)
                    If Not view.Columns(fieldName) Is Nothing Then
                        If view.Columns(fieldName).VisibleIndex < 0 Then
                            fieldErrors += validationResult.ErrorMessage + vbNewLine
                        Else
                            view.SetColumnError(view.Columns(fieldName), validationResult.ErrorMessage)
                        End If
                    Else
                        fieldErrors += validationResult.ErrorMessage + vbNewLine
                    End If
                Next
                e.ErrorText = fieldErrors
                row.RowError = fieldErrors
            Else
                e.ErrorText = ""
                e.Valid = True
            End If
        Catch ex As Exception
            ' Any exception rejects the row.
            e.Valid = False
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    ''' <summary>
    ''' This is the method responsbile for saving all outstanding changes on the list
    ''' This code should be fully tested.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function HandleGridSave() As Boolean
        Dim dataTable As DataTable = Nothing
        ' GridUpdateInProgress stays set for the whole save, making RefreshData and the change
        ' handler return at once until the Finally block clears it.
        Try : GridUpdateInProgress = True
            '==================================
            ' Get a datatable to fetch unique records to be saved
            '-------------------
            Select Case Grid.DataSource.GetType.Name
                Case "DataTable" : dataTable = CType(Grid.DataSource, DataTable)
                Case "DataView" : dataTable = CType(Grid.DataSource, DataView).Table
                Case Else
                    mSysArgs.ShowErr(Me, "Grid Datasource is not able to be saved! (non Datatable)")
                    Return False
            End Select

            '==================================
            ' For each record with a change
            '-------------------
            Dim method As IMethodResult
            ' An empty table saves nothing and returns True without starting the cache.
            If Not dataTable Is Nothing AndAlso dataTable.Rows.Count > 0 Then
                objObjectEvents.CacheStart()
                ' Rows are saved one at a time and unchanged or deleted rows are skipped. The
                ' first failure drops the cache and returns False, while rows saved before it stay
                ' saved and accepted.
                For Each row As DataRow In dataTable.Rows
                    Select Case row.RowState
                        Case DataRowState.Added, DataRowState.Modified
                            method = BusinessObject.OpenDataRow(row)
                            If method.Result <> IMethodResult.MethodResultStatus.Success Then
                                objObjectEvents.CacheDrop()
                                mSysArgs.ShowErr(Me, method)
                                Return False
                            End If

                            '==================================
                            ' Validate, save, update row
                            '-------------------
                            Dim validate As New DevExpress.XtraGrid.Views.Base.ValidateRowEventArgs(0, row)
                            ' The same validation used for interactive editing runs against gvList
                            ' before each save.
                            OnValidateGridRow(gvList, row, validate)
                            If Not validate.Valid Then
                                objObjectEvents.CacheDrop()
                                If Len(validate.ErrorText) > 0 Then mSysArgs.ShowErr(Me, validate.ErrorText)
                                Return False
                            End If

                            method = BusinessObject.SaveRecord()
                            Select Case method.Result
                                Case IMethodResult.MethodResultStatus.Success
                                    ' The id and timestamp produced by the save are copied back
                                    ' into column 0 and the Concur Time Stamp column so later
                                    ' saves of this row use current values.
                                    If Not row.Item(0).Equals(BusinessObject.ID) Then row.Item(0) = BusinessObject.ID
                                    If Not row.Item("Concur Time Stamp").Equals(BusinessObject.ConcurTimeStamp) Then row.Item("Concur Time Stamp") = BusinessObject.ConcurTimeStamp
                                    ' Accepting the row marks it unchanged so it is not saved
                                    ' again.
                                    row.AcceptChanges()

                                Case Else
                                    objObjectEvents.CacheDrop()
                                    mSysArgs.ShowErr(Me, method)
                                    Return False
                            End Select
                    End Select
                Next
                dataTable.AcceptChanges()
                ' A successful run ends the cache with CacheObjectTypeCommit.
                objObjectEvents.CacheObjectTypeCommit()
            End If
            Return True
        Catch ex As Exception
            objObjectEvents.CacheDrop()
            mSysArgs.ShowErr(Me, ex)
        Finally
            GridUpdateInProgress = False
        End Try
        ' Reached only after an exception has been shown.
        Return False
    End Function

    Private Sub ScheduleLogListControl_AfterRefreshData(sender As Object) Handles Me.AfterRefreshData
        ' Layout changes apply only to the automatic layout; a loaded custom layout is left as it
        ' is.
        If GridView Is Nothing OrElse CustomLayoutLoaded Then Exit Sub
        Try
            '==================================
            ' This area seems to cause a lot of unnecessary refresh cycles
            ' Need to check that all procedures called here do not trigger refreshes in other controls
            '----------------------------------
            With GridView
                ' BeginUpdate is matched by EndUpdate in the Finally block, so the grid redraws
                ' once for all the changes below.
                .BeginUpdate()
                Dim hideColumns As New List(Of String)
                '---------------------
                If .Columns.Count > 0 Then
                    ' These are also ADMIN only options                
                    hideColumns.Add(.Columns(0).FieldName)
                    hideColumns.Add("ScheduleProcessId")
                    'T1
                    If Not ScheduleProcessId = Nothing Then
                        hideColumns.Add("Schedule Process")
                    End If
                    hideColumns.Add("ScheduleLogImportanceId")
                    'T2
                    If Not ScheduleLogImportanceId = Nothing Then
                        hideColumns.Add("Importance")
                    End If
                    If HideDeleted Then hideColumns.Add("Deleted Date")
                    hideColumns.Add("Concur Time Stamp")

                    For Each col As String In hideColumns
                        UIHelper.DevExpressGrid.HideGridColumn(GridView, col)
                    Next

                    If GridEditable Then
                        For Each col As DevExpress.XtraGrid.Columns.GridColumn In .Columns
                            If col.Visible Then
                                Dim fieldName As String = col.FieldName
                                col.OptionsColumn.AllowEdit = False
                            End If
                        Next
                    End If

                    ' When the list is a child keyed on process or importance, both the id and the
                    ' text column of that key are hidden whatever the combo holds.
                    Select Case ParentKeyColumnName
                        Case "ScheduleProcessId"
                            .Columns("ScheduleProcessId").Visible = False
                            .Columns("Schedule Process").Visible = False
                        Case "ScheduleLogImportanceId"
                            .Columns("ScheduleLogImportanceId").Visible = False
                            .Columns("Importance").Visible = False
                    End Select

                    UIHelper.XtraEditors.DisplayFormatAsDateTime(.Columns("Dated").DisplayFormat, Torvovia.Interfaces.Constants.DateAndTimeFormatStringIndex.Display_Date)
                    VisibleColumnIndexesReset()

                    ' The focused column may be an invisible one, in which case
                    ' focus is moved to the first visible column that allows focus
                    If Not .FocusedColumn Is Nothing AndAlso .FocusedColumn.VisibleIndex < 0 Then
                        For Each col As DevExpress.XtraGrid.Columns.GridColumn In .VisibleColumns
                            If col.OptionsColumn.AllowFocus Then
                                .FocusedColumn = col
                                Exit For
                            End If
                        Next
                    End If
                    UIHelper.XtraGridViewSetAllGridColumnAlignsByDataType(GridView)

                    ' Importance is reduced to a centred exclamation-mark header, and any column
                    ' not listed is hidden.
                    If MiniVersion And .Columns.Count > 0 Then
                        For Each col As DevExpress.XtraGrid.Columns.GridColumn In .Columns
                            Dim fieldname As String = col.FieldName
                            Select Case fieldname
                                Case "Dated", "Information"
                                Case "Importance"
                                    col.Caption = "!"
                                    col.AppearanceHeader.TextOptions.HAlignment = DevExpress.Utils.HorzAlignment.Center
                                Case Else
                                    col.Visible = False
                            End Select
                        Next
                    End If
                    ' Auto width is turned off so BestFitColumns can size each column to its
                    ' content.
                    .OptionsView.ColumnAutoWidth = False
                    .BestFitColumns
                End If

            End With
        Catch ex As Exception
            mSysArgs.ShowErr(Me, Me.GetType.Name + " ." + MethodInfo.GetCurrentMethod.Name, ex)
        Finally
            GridView.EndUpdate()
        End Try
    End Sub

    Private Sub objObjectEvents_evtObjectChanged(ObjectType As String, Action As Torvovia.Interfaces.IObjectEvents.zalbeRexAction, Values As Object) Handles objObjectEvents.evtObjectChanged
        If Me.IsDisposed Then Exit Sub
        Try
            ' Events that arrive during a save are ignored, because the save already updated the
            ' rows.
            If GridUpdateInProgress Then Exit Sub
            ' The handler may be raised off the UI thread, so it re-invokes itself on the
            ' control's thread before touching the grid.
            If InvokeRequired Then
                Invoke(New MethodInvoker(Sub() objObjectEvents_evtObjectChanged(ObjectType, Action, Values)))
                Exit Sub
            End If
            Select Case ObjectType
                Case "ScheduleLog"
                    Select Case Action
                        ' Inserts and updates refresh the list from the given values only when the
                        ' grid is not editable.
                        Case Torvovia.Interfaces.IObjectEvents.zalbeRexAction.UpdateRecord, Torvovia.Interfaces.IObjectEvents.zalbeRexAction.InsertRecord
                            If GridEditable Then Exit Sub
                            CheckForChangesAndRefreshData(Values, "")

                        Case Torvovia.Interfaces.IObjectEvents.zalbeRexAction.DeleteRecord
                            With gvList
                                ' After the deleted rows are removed, the previous focus position
                                ' is clamped to the last row. Example: focus on row 9 of 10, two
                                ' rows deleted, so 8 rows remain and row 7 is selected.
                                Dim focusId As Integer = .FocusedRowHandle
                                BaseRowRemoveById(Values, "")
                                If focusId > (.RowCount - 1) Then focusId = .RowCount - 1
                                .SelectRow(focusId)
                            End With

                        Case Torvovia.Interfaces.IObjectEvents.zalbeRexAction.RecordFetchallDone
                            CheckForChangesAndRefreshData

                    End Select
            End Select
        Catch ex As Exception
            mSysArgs.ShowErr(Me, Me.GetType.Name + " ." + MethodInfo.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    Private Sub objObjectEvents_evtSendMessage(MessageId As Long, Message As Object) Handles objObjectEvents.evtSendMessage
        ' Only guards against a disposed control; no message is acted on.
        If Me.IsDisposed Then Exit Sub
    End Sub


    ''' <summary>
    ''' Builds the printed criteria line from the trimmed combo texts, each entry ending with a
    ''' semicolon and spaces, for example "Schedule Process=Nightly;   Importance=High;   ".
    ''' </summary>
    Private Function GetReportCriteria() As String
        Dim criteria As String = ""
        criteria = "Schedule Process=" + Trim(CmbScheduleProcessId.Text) + ";   "
        criteria += "Importance=" + Trim(CmbScheduleLogImportanceId.Text) + ";   "
        Return criteria
    End Function

    Public Overrides Sub PrintGrid(previewFirst As Boolean)
        Dim gridPrintArgs As New Torvovia.WinUI.BeforeGridPrintEventArguments
        Try
            gridPrintArgs.Title = "Schedule Log List"
            gridPrintArgs.SubTitle = ""
            gridPrintArgs.Criteria = GetReportCriteria()
            gridPrintArgs.UserName = mSysArgs.AppUserName
            gridPrintArgs.FooterText = ""
            ' More than four grid columns switches the printout to landscape.
            gridPrintArgs.Landscape = GridView.Columns.Count > 4
            BasePrintGrid(previewFirst, gridPrintArgs)
        Catch ex As Exception
            mSysArgs.ShowErr(Me, Me.GetType.Name + " ." + MethodInfo.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Takes either a list of ids or a single id; an exception stops at the failing id and is
    ''' reported, leaving ids already reactivated as they are.
    ''' </summary>
    Private Sub ScheduleLogListControl_ReactivateDeleted(value As Object) Handles Me.ReactivateDeleted
        Try
            With BusinessObject
                If TypeOf value Is IList Then
                    For Each id As Object In CType(value, List(Of Object))
                        .ReActivateRecord(CInt(id))
                    Next
                Else
                    .ReActivateRecord(CInt(value))
                End If
            End With
        Catch ex As Exception
            mSysArgs.ShowErr(Me, Me.GetType.Name + " ." + MethodInfo.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    Private Sub ScheduleLogListControl_DeletedDateChanged(value As Date) Handles Me.DeletedDateChanged
        Try
            ' Reloads only while AutoRefreshOnFilterChanged is on.
            If AutoRefreshOnFilterChanged Then RefreshData()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub CmbScheduleProcessId_EditValueChanged(sender As Object, e As EventArgs) Handles CmbScheduleProcessId.EditValueChanged
        Try
            ' LoadListControls turns AutoRefreshOnFilterChanged off while it fills the combos, so
            ' filling them does not reload the grid.
            If AutoRefreshOnFilterChanged Then
                RefreshData()
            End If
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub CmbScheduleLogImportanceId_EditValueChanged(sender As Object, e As EventArgs) Handles CmbScheduleLogImportanceId.EditValueChanged
        Try
            ' Same rule as the process combo: a reload happens only while automatic refresh on
            ' filter change is on.
            If AutoRefreshOnFilterChanged Then
                RefreshData()
            End If
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

End Class
