' Shows StatisticFilter records in a DevExpress grid, filtered by four lookup combos (Statistic,
' Statistic Base Filter, Filter Operator, App User) and by the deleted-date setting. Init checks
' the business object and calls InitCommon, which loads and clears the combos and may then
' refresh. Each refresh builds filter arguments from the non-zero combo values and afterwards
' hides key and redundant columns. The same combo values also fill new grid rows and the edit
' form's default values. Grid edits are validated row by row and saved through the object-event
' cache, and change events from elsewhere either refresh the grid or reload a combo.
Imports System.Windows.Forms
Imports System.ComponentModel
Imports System.Reflection
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.Grid.ViewInfo
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports Torvovia.Reporting
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Columns
' ReSharper disable ArrangeThisQualifier
Public Class StatisticFilterListControl
    Inherits BaseListControl

    ''' <summary>
    ''' Public entry point. It rejects a null object or one without SysArgs before any state is
    ''' touched, assigns the object through the BusinessObject setter so the row map is rebuilt,
    ''' then runs the shared setup.
    ''' </summary>
    Public Overloads Sub Init(ByVal theBusinessObject As Torvovia.Core.StatisticFilter)
        If theBusinessObject Is Nothing Then
            Throw New ArgumentNullException("businessObject")
        End If
        If theBusinessObject.SysArgs Is Nothing Then
            Throw New System.NullReferenceException("SysArgs property of business object is not set")
        End If
        BusinessObject = theBusinessObject
        InitCommon(theBusinessObject.SysArgs)
    End Sub

    ''' <summary>
    ''' Stores sysArgs in mSysArgs first. Every lazy lookup property, combo loader and error display
    ''' below reads that field, so this must run before any of them.
    ''' </summary>
    Protected Overrides Sub InitCommon(ByVal sysArgs As ISystemArguments)
        mSysArgs = sysArgs
        If BusinessObject Is Nothing Then
            BusinessObject = New Torvovia.Core.StatisticFilter(sysArgs)
        End If
        ' Enforced delete is offered only to users flagged IsTorvoviaUser.
        AllowEnforcedDelete = sysArgs.CoreApp.CurrentAppUser.IsTorvoviaUser
        ' The combos are loaded and reset to 0 before the first refresh, so the first
        ' FetchGridArguments call builds an unfiltered query.
        LoadListControls()
        ' When EnableAutoDataLoading is off, the grid stays empty until a caller runs RefreshData
        ' itself.
        If EnableAutoDataLoading Then RefreshData()
    End Sub

    '' Assign the business class to the grid control. Based on template source, MainForm, ListControlAssignProperties
    <Browsable(False), DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Property BusinessObject() As StatisticFilter
        Get
            ' Returns Nothing whenever DataObject is empty or holds some other type.
            If TypeOf DataObject Is StatisticFilter Then
                Return CType(DataObject, StatisticFilter)
            Else
                Return Nothing
            End If
        End Get
        Set(ByVal value As StatisticFilter)
            ' DataObject is set first. The field-to-caption map is rebuilt only for a non-null
            ' value. It maps StatisticFilterId to the "ID" column and ConcurTimeStamp to "Concur
            ' Time Stamp". OnValidateGridRow uses this map to find the column for a failed field,
            ' and HandleGridSave writes the "Concur Time Stamp" column directly.
            DataObject = value
            If value IsNot Nothing Then
                With value
                    .DataRowMapReset()
                    .DataRowMapAdd("StatisticFilterId", "ID")
                    .DataRowMapAdd("ConcurTimeStamp", "Concur Time Stamp")
                End With
            End If
        End Set
    End Property

    ''' <summary>
    ''' Wraps the combo's EditValue. A value of 0 means "no filter" in FetchGridArguments,
    ''' InitNewRow, EditRecordShow and AfterRefreshData. An empty EditValue converts to 0 through
    ''' VB's late conversion from Object.
    ''' </summary>
    <Browsable(False), DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Property StatisticId As Integer
        Get
            Return CmbStatisticId.EditValue
        End Get
        Set(ByVal value As Integer)
            CmbStatisticId.EditValue = value
        End Set
    End Property

    ''' <summary>
    ''' Cached Statistic object, reused across reads of the Statistic property.
    ''' </summary>
    Private mStatistic As Torvovia.Core.Statistic
    ''' <summary>
    ''' Lazily creates the object as a blank new record, then syncs it with the combo on each read.
    ''' If the cached ID differs from StatisticId, a combo value of 0 gives a blank record and
    ''' anything else is opened from storage. Example: cached ID 3 and combo 5 opens record 5, and a
    ''' second read with the combo still at 5 returns the cached object without reopening it.
    ''' </summary>
    Public ReadOnly Property Statistic() As Torvovia.Core.Statistic
        Get
            If mStatistic Is Nothing Then
                mStatistic = New Torvovia.Core.Statistic(mSysArgs)
                mStatistic.AddNew()
            End If
            With mStatistic
                If CType(.ID, Integer) <> StatisticId Then
                    If StatisticId = 0 Then
                        .AddNew()
                    Else
                        Dim objResult = .OpenRecord(StatisticId)
                        If objResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            ' Drops the cache before throwing, so the next read starts again from
                            ' a new blank object.
                            mStatistic = Nothing
                            Throw New ApplicationException("Unable to open " + .ClassNameAsWords + " record. " + objResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return mStatistic

        End Get
    End Property

    Private Sub StatisticIdControlLoad()
        ' Fills the Statistic combo. This is the only one of the four loaders that is not passed
        ' DeletedDate.
        ControlLoadsModule.CmbStatisticIdLoad(mSysArgs, CmbStatisticId)
    End Sub

    ''' <summary>
    ''' Same combo wrapper as StatisticId. A value of 0 means no Statistic Base Filter constraint.
    ''' </summary>
    <Browsable(False), DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Property StatisticBaseFilterId As Integer
        Get
            Return CmbStatisticBaseFilterId.EditValue
        End Get
        Set(ByVal value As Integer)
            CmbStatisticBaseFilterId.EditValue = value
        End Set
    End Property

    Private mStatisticBaseFilter As Torvovia.Core.StatisticBaseFilter
    ''' <summary>
    ''' Follows the same lazy create-then-sync rule as Statistic, keyed on StatisticBaseFilterId. A
    ''' failed open clears the cache and throws.
    ''' </summary>
    Public ReadOnly Property StatisticBaseFilter() As Torvovia.Core.StatisticBaseFilter
        Get
            If mStatisticBaseFilter Is Nothing Then
                mStatisticBaseFilter = New Torvovia.Core.StatisticBaseFilter(mSysArgs)
                mStatisticBaseFilter.AddNew()
            End If
            With mStatisticBaseFilter
                If CType(.ID, Integer) <> StatisticBaseFilterId Then
                    If StatisticBaseFilterId = 0 Then
                        .AddNew()
                    Else
                        Dim objResult = .OpenRecord(StatisticBaseFilterId)
                        If objResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            mStatisticBaseFilter = Nothing
                            Throw New ApplicationException("Unable to open " + .ClassNameAsWords + " record. " + objResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return mStatisticBaseFilter

        End Get
    End Property

    Private Sub StatisticBaseFilterIdControlLoad()
        ' Passes DeletedDate so the loader can take the deleted-date setting into account when
        ' filling the choices.
        ControlLoadsModule.CmbStatisticBaseFilterIdLoad(mSysArgs, CmbStatisticBaseFilterId, DeletedDate)
    End Sub

    ''' <summary>
    ''' Combo wrapper for the Filter Operator filter, where 0 means unfiltered.
    ''' </summary>
    <Browsable(False), DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Property FilterOperatorId As Integer
        Get
            Return CmbFilterOperatorId.EditValue
        End Get
        Set(ByVal value As Integer)
            CmbFilterOperatorId.EditValue = value
        End Set
    End Property

    Private mFilterOperator As Torvovia.Core.FilterOperator
    ''' <summary>
    ''' Same lazy sync pattern, keyed on FilterOperatorId. A value of 0 gives a blank record and a
    ''' failed open clears the cache and throws.
    ''' </summary>
    Public ReadOnly Property FilterOperator() As Torvovia.Core.FilterOperator
        Get
            If mFilterOperator Is Nothing Then
                mFilterOperator = New Torvovia.Core.FilterOperator(mSysArgs)
                mFilterOperator.AddNew()
            End If
            With mFilterOperator
                If CType(.ID, Integer) <> FilterOperatorId Then
                    If FilterOperatorId = 0 Then
                        .AddNew()
                    Else
                        Dim objResult = .OpenRecord(FilterOperatorId)
                        If objResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            mFilterOperator = Nothing
                            Throw New ApplicationException("Unable to open " + .ClassNameAsWords + " record. " + objResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return mFilterOperator

        End Get
    End Property

    Private Sub FilterOperatorIdControlLoad()
        ' Refills the Filter Operator choices. It is also called when a FilterOperator change
        ' event arrives.
        ControlLoadsModule.CmbFilterOperatorIdLoad(mSysArgs, CmbFilterOperatorId, DeletedDate)
    End Sub

    ''' <summary>
    ''' Combo wrapper for the App User filter, where 0 means unfiltered.
    ''' </summary>
    <Browsable(False), DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Property AppUserId As Integer
        Get
            Return CmbAppUserId.EditValue
        End Get
        Set(ByVal value As Integer)
            CmbAppUserId.EditValue = value
        End Set
    End Property

    Private mAppUser As Torvovia.Core.AppUser
    ''' <summary>
    ''' Same lazy sync pattern, keyed on AppUserId.
    ''' </summary>
    Public ReadOnly Property AppUser() As Torvovia.Core.AppUser
        Get
            If mAppUser Is Nothing Then
                mAppUser = New Torvovia.Core.AppUser(mSysArgs)
                mAppUser.AddNew()
            End If
            With mAppUser
                If CType(.ID, Integer) <> AppUserId Then
                    If AppUserId = 0 Then
                        .AddNew()
                    Else
                        Dim objResult = .OpenRecord(AppUserId)
                        If objResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            mAppUser = Nothing
                            Throw New ApplicationException("Unable to open " + .ClassNameAsWords + " record. " + objResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return mAppUser

        End Get
    End Property

    Private Sub AppUserIdControlLoad()
        ' Refills the App User choices. It is also called when an AppUser change event arrives.
        ControlLoadsModule.CmbAppUserIdLoad(mSysArgs, CmbAppUserId, DeletedDate)
    End Sub

    '' Load the list controls
    Public Sub LoadListControls()
        ' ReSharper disable once RedundantAssignment
        Dim autoRefreshState As Boolean = AutoRefreshOnFilterChanged
        ' Turns auto refresh off so that reloading and zeroing the four combos does not fire up to
        ' four RefreshData calls through their EditValueChanged handlers. The caller's previous
        ' setting is restored at the end.
        AutoRefreshOnFilterChanged = False
        ' ReSharper force indenting
        StatisticIdControlLoad()
        ' Each combo is zeroed right after its load, so no filter from an earlier selection
        ' carries over.
        StatisticId = 0
        StatisticBaseFilterIdControlLoad()
        StatisticBaseFilterId = 0
        FilterOperatorIdControlLoad()
        FilterOperatorId = 0
        AppUserIdControlLoad()
        AppUserId = 0
        AutoRefreshOnFilterChanged = autoRefreshState
    End Sub

    '' Prepare grid filters
    Private Sub StatisticFilterListControl_FetchGridArguments(ByVal sender As Object, ByVal gridRefreshArgs As GridRefreshArguments) Handles Me.FetchGridArguments
        ' Only non-zero combos add an equality condition. Example: StatisticId 7 with the others
        ' at 0 and HideDeleted True yields just StatisticId = 7. The deleted-date condition
        ' (DeletedDate >= the control's DeletedDate) is added only when HideDeleted is False.
        Dim filterArgs As New StatisticFilter.FilterArguments()
        With filterArgs
            If StatisticId <> 0 Then .StatisticId("=") = StatisticId
            If StatisticBaseFilterId <> 0 Then .StatisticBaseFilterId("=") = StatisticBaseFilterId
            If FilterOperatorId <> 0 Then .FilterOperatorId("=") = FilterOperatorId
            If Not HideDeleted Then .DeletedDate(">=") = DeletedDate
            If AppUserId <> 0 Then .AppUserId("=") = AppUserId
        End With
        gridRefreshArgs.FilterArgs = filterArgs
    End Sub

    Public Overrides Sub RefreshData()
        ' Skips the refresh while HandleGridSave is running, since that method sets
        ' GridUpdateInProgress for the whole save.
        If GridUpdateInProgress Then Return
        Try
            ' Without a custom layout, the columns are cleared so AfterRefreshData can rebuild
            ' their visibility from the fetched data. With a custom layout they are kept, and
            ' AfterRefreshData returns early.
            If GridView IsNot Nothing AndAlso Not CustomLayoutLoaded Then
                GridView.Columns.Clear()
            End If
            MyBase.RefreshData() 'RefreshData calls FetchGridArguments, FetchGridData, and AfterRefreshData if successful
        Catch ex As Exception
            ' Errors are shown here and not rethrown, so the combo and deleted-date handlers that
            ' call this never see an exception.
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub


    Public Function SaveChanges() As Boolean
        ' The returned Boolean is the same one HandleGridSave reports: True on success or when
        ' there is nothing to save.
        Return HandleGridSave()
    End Function

    '' Editing specific record.
    '' This is called when doubleclick the grid, or hit ctrl-e
    '' This method would be over-written if the zoom/edit form has different name.
    Public Overrides Sub EditRecordShow(ByVal sender As [Object], ByVal e As EditRecordShowArguments)
        ' Id stays 0 on the new-record path, and OpenForm receives 0 there.
        Try
            Dim id As Integer = 0

            '' Prepare default values for the selected filters
            '' These values will be filled in if user press F7 in edit form
            Dim defaultValues As New List(Of DefaultValue)
            ' The current combo values, zeros included, are handed to the edit form as defaults.
            defaultValues.Add(New DefaultValue("StatisticId", StatisticId))
            defaultValues.Add(New DefaultValue("StatisticBaseFilterId", StatisticBaseFilterId))
            defaultValues.Add(New DefaultValue("FilterOperatorId", FilterOperatorId))
            defaultValues.Add(New DefaultValue("AppUserId", AppUserId))

            '' If user hit the new record button.
            If e.KeyValues Is Nothing Then
                Dim objForm As New StatisticFilterEdit(mSysArgs)
                objForm.SourceGridView = GridView
                objForm.OpenForm(id, defaultValues)
                objForm.UIHasErrors() ' This forces the validations and the display the form
            Else
                '' Get the record id. If the keyvalues is a list, then it means key has more than one column
                If TypeOf (e.KeyValues) Is IList Then
                    ' For a multi-column key only the first element is used as the record id.
                    id = CInt(DirectCast(e.KeyValues, IList)(0))
                Else
                    id = CInt(e.KeyValues)
                End If

                ' Looks for an editor already open on the same id by form Name and Id. If one is
                ' found, it is restored from minimized, shown and brought forward, so no second
                ' editor is opened for that record.
                For Each openForm As System.Windows.Forms.Form In System.Windows.Forms.Application.OpenForms
                    If openForm.Name = "StatisticFilterEdit" AndAlso Not openForm.IsDisposed Then
                        Dim objForm As StatisticFilterEdit = CType(openForm, StatisticFilterEdit)
                        If CInt(objForm.Id) = id Then
                            With objForm
                                .SourceGridView = GridView
                                If .WindowState = FormWindowState.Minimized Then
                                    .WindowState = FormWindowState.Normal
                                End If
                                .Visible = True
                                .BringToFront()
                            End With
                            ' Leaves before form2 is created, because the existing editor was
                            ' reused.
                            Return
                        End If
                    End If
                Next
                '' If user hit the edit record button.
                Dim form2 As New StatisticFilterEdit(mSysArgs)
                form2.SourceGridView = GridView
                form2.OpenForm(id, defaultValues)
            End If
        Catch ex As Exception
            ' The error text names this class and method to help locate the failure.
            mSysArgs.ShowErr(Me, [GetType]().Name & " ." & MethodBase.GetCurrentMethod().Name, ex)
            Return
        End Try
    End Sub

    '' This method would be over-written if need to handles the records deletion differently
    Public Overrides Sub DeleteRecordShow(ByVal sender As [Object], ByVal e As DeleteRecordShowArguments)
        ' Checks every key with DeleteRecordOK before deleting anything. Only when all checks
        ' pass, or the user accepts each warning, are the keys sent in a single DeleteRecordsByIds
        ' call inside an object-event cache.
        Const conMethodName As String = "Delete Statistic Filter Record"
        Dim objResult As IMethodResult
        Dim keys As List(Of Object)

        ' A list of keys must not be empty. A single key is wrapped in a one-element list so the
        ' rest of the method handles both cases the same way.
        If TypeOf (e.KeyValues) Is IList Then
            keys = DirectCast(e.KeyValues, List(Of Object))
            If keys.Count = 0 Then
                MessageBoxShowWarn("No records have been selected", "Delete Statistic Filter record(s)")
                Return
            End If
        Else
            keys = New List(Of Object)
            keys.Add(e.KeyValues)
        End If

        Dim permanentText = ""
        ' The word "PERMANENTLY" appears only under the same condition that is passed as the
        ' enforce flag below, so the prompt matches the delete mode. When it is absent the text
        ' starts with a space, for example " Delete the 3 selected Statistic Filter record(s)?".
        If AllowEnforcedDelete AndAlso Not HideDeleted Then
            permanentText = "Do you want to PERMANENTLY "
        End If
        ' Button2, which is No, is the default button, so pressing Enter cancels.
        Dim answer As System.Windows.Forms.DialogResult = MessageBoxShow(String.Format("{0} Delete the {1} selected Statistic Filter record(s)?", permanentText, keys.Count.ToString), "Delete Statistic Filter Records", System.Windows.Forms.MessageBoxButtons.YesNo, System.Windows.Forms.MessageBoxIcon.Question, System.Windows.Forms.MessageBoxDefaultButton.Button2)
        If answer = System.Windows.Forms.DialogResult.No Then
            Return
        End If
        For Each id As Object In keys
            ' Keys whose record no longer exists skip the check but stay in the list that is
            ' passed to DeleteRecordsByIds.
            If BusinessObject.RecordExists(id) Then
                objResult = BusinessObject.DeleteRecordOK(id)
                Select Case (objResult.Result)
                    Case IMethodResult.MethodResultStatus.Success
                        Continue For
                    ' A Warning that carries an ErrorMessage stops the whole delete. A Warning
                    ' with only WarningMessage asks the user, and Yes moves on to the next key.
                    Case IMethodResult.MethodResultStatus.Warning
                        If Len(objResult.ErrorMessage) > 0 Then
                            MessageBoxShowErr(objResult.ErrorMessage, conMethodName)
                            Return
                        End If
                        Dim warningText As String = String.Format("Warning: {0}{1}{2}Continue ?", vbCrLf, objResult.WarningMessage, vbCrLf)
                        If MessageBoxShow(warningText, "Remove Statistic Filter Record", System.Windows.Forms.MessageBoxButtons.YesNo, System.Windows.Forms.MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.No Then
                            Return
                        End If
                    ' Any other result stops the delete before anything is removed.
                    Case Else
                        mSysArgs.ShowErr(Me, objResult)
                        Return
                End Select
            End If
        Next
        ' Cache protocol: CacheStart, then CacheDrop on any failure or exception, or, on success,
        ' publish the Delete change for all keys and then CacheCommit.
        Try
            objObjectEvents.CacheStart()
            ' The enforce setting is stored on the business object and also passed as the last
            ' argument of the delete call.
            BusinessObject.EnforceDelete = AllowEnforcedDelete And Not HideDeleted
            objResult = BusinessObject.DeleteRecordsByIds(keys.ToArray, False, True, AllowEnforcedDelete And Not HideDeleted)
            If objResult.Result <> IMethodResult.MethodResultStatus.Success Then
                objObjectEvents.CacheDrop()
                mSysArgs.ShowErr(Me, objResult)
                Return
            End If
            mSysArgs.ObjectEvents.ObjectChanged(BusinessObject.GetType.Name, IObjectEvents.zalbeRexAction.Delete, keys)
            ' Blocks the calling thread for one second between publishing the change and
            ' committing the cache.
            Threading.Thread.Sleep(1000)
            objObjectEvents.CacheCommit()
            ' After a delete with deleted records hidden, the DeletedDate filter is moved to the
            ' current server date.
            If UsesDeletedDate And HideDeleted Then
                DeletedDate = mSysArgs.GetServerDate()
            End If
        Catch ex As Exception
            objObjectEvents.CacheDrop()
            mSysArgs.ShowErr(Me, [GetType]().Name & " ." & MethodBase.GetCurrentMethod().Name, ex)
        End Try
    End Sub

    Private Sub StatisticFilterListControl_InitNewRow(ByVal sender As Object, ByVal e As InitNewRowEventArgs) Handles Me.InitNewRow
        Try
            ' The new row comes from the view that raised the event.
            Dim addedRow = CType(sender, ColumnView).GetDataRow(e.RowHandle)
            ' Defaults are filled first so the steps below can overwrite them.
            BusinessObject.InitDataRow(addedRow) '' Initiate each column in the data row based on the field properties
            If Len(ParentKeyColumnName) > 0 Then '' set initial value for the foreign key
                ' This runs before the filter values are copied. If the parent key column is one
                ' of the four filter columns and that filter is non-zero, the filter value
                ' replaces the -1.
                addedRow(ParentKeyColumnName) = -1
            End If
            ' New rows inherit the active filters so they stay inside the current filtered view.
            ' Example: AppUserId 12 gives the new row AppUserId 12.
            If StatisticId <> 0 Then addedRow("StatisticId") = StatisticId
            If StatisticBaseFilterId <> 0 Then addedRow("StatisticBaseFilterId") = StatisticBaseFilterId
            If FilterOperatorId <> 0 Then addedRow("FilterOperatorId") = FilterOperatorId
            If AppUserId <> 0 Then addedRow("AppUserId") = AppUserId
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Called both by the grid and by HandleGridSave. It loads the row into the business object,
    ''' runs the record rules plus a uniqueness test against the grid's own data, and then places
    ''' each error on its column or in the row text.
    ''' </summary>
    Public Overrides Sub OnValidateGridRow(ByVal [view] As GridView, ByVal row As DataRow, ByVal e As ValidateRowEventArgs)
        Try
            ' set the validation error for record already exists in the database
            BusinessObject.SkipDbUniquesness = True
            ' message the column
            [view].ClearColumnErrors()
            ' Clears any errors left from an earlier validation of this row before new ones are
            ' set.
            row.ClearErrors()
            ' update the business object
            ' more validation tests here.
            Dim objResult = BusinessObject.OpenDataRow(row)
            ' If the row cannot be loaded, no further rules run and the loader's message becomes
            ' the row error.
            If objResult.Result <> IMethodResult.MethodResultStatus.Success Then
                e.Valid = False
                e.ErrorText = objResult.ErrorMessage
                Return
            End If
            Dim vr As List(Of IValidateRecordResult) = BusinessObject.ValidateRecord() 'Test all complex validation rules
            '' Validate uniqueness
            If Not BusinessObject.FetchListTestUnique(GridDatasource, row) Then
                ' A uniqueness failure is filed under StatisticFilterId. That field maps to the
                ' "ID" column, so it follows the same column rules as any other field.
                vr.Add(New ValidateRecordResult("StatisticFilterId", "Record already exists."))
            End If

            If vr.Count > 0 Then
                e.Valid = False
                Dim strMsg As String = ""
                Dim ColumnName As String
                For Each loopVR As ValidateRecordResult In vr
                    ColumnName = BusinessObject.GetDataRowMapFieldName(loopVR.FieldName)
                    If [view].Columns(ColumnName) IsNot Nothing Then
                        ' A column with VisibleIndex below 0 is hidden, and an error icon on it
                        ' would never be seen, so its message is added to the row text.
                        If [view].Columns(ColumnName).VisibleIndex < 0 Then
                            strMsg = strMsg & loopVR.ErrorMessage & vbCrLf
                        Else
                            [view].SetColumnError([view].Columns(ColumnName), loopVR.ErrorMessage, DevExpress.XtraEditors.DXErrorProvider.ErrorType.Warning)
                        End If
                    Else
                        strMsg = strMsg & loopVR.ErrorMessage & vbCrLf
                    End If
                Next
                ' e.Valid is False here, but ErrorText can be empty when every error went to a
                ' visible column. In that case HandleGridSave shows no message box because of its
                ' Len check.
                e.ErrorText = strMsg
                row.RowError = strMsg
            Else
                e.ErrorText = ""
                e.Valid = True
            End If
        Catch ex As Exception
            ' Any exception marks the row invalid, so a save stops at this row.
            e.Valid = False
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Saves only Added and Modified rows, one at a time: load, validate, save, write back ID and
    ''' time stamp, then accept the row. The first failure drops the cache and returns False. Rows
    ''' already saved stay accepted, so a retry skips them.
    ''' </summary>
    Public Overrides Function HandleGridSave() As Boolean
        Dim dataTableToSave As DataTable = Nothing
        Try
            GridUpdateInProgress = True
            ' Matches on the runtime type name of the DataSource. A DataView is saved through its
            ' underlying Table.
            Select Case Grid.DataSource.GetType.Name
                Case "DataTable"
                    dataTableToSave = DirectCast(Grid.DataSource, DataTable)
                Case "DataView"
                    '' in some cases, datasource from fetch data may not the dataview but datatable directly.
                    dataTableToSave = DirectCast(Grid.DataSource, DataView).Table
                Case Else
                    mSysArgs.ShowErr(Me, "Grid Datasource is not able to be saved! (non Datatable)")
                    Return False
            End Select
            Dim objResult As IMethodResult
            ' An empty table starts no cache and falls through to Return True.
            If dataTableToSave IsNot Nothing AndAlso dataTableToSave.Rows.Count > 0 Then
                objObjectEvents.CacheStart()
                For Each loopDr As DataRow In dataTableToSave.Rows
                    Select Case loopDr.RowState
                        ' Deleted rows are not deleted here. Deletion is handled by
                        ' DeleteRecordShow.
                        Case DataRowState.Unchanged, DataRowState.Detached, DataRowState.Deleted
                            Continue For
                        Case DataRowState.Added, DataRowState.Modified
                            objResult = BusinessObject.OpenDataRow(loopDr)
                            If objResult.Result <> IMethodResult.MethodResultStatus.Success Then
                                objObjectEvents.CacheDrop()
                                mSysArgs.ShowErr(Me, objResult)
                                Return False
                            End If
                            ' Row handle 0 is a placeholder, because the validation below works on
                            ' the DataRow and gvList and not on a grid handle.
                            Dim e As New ValidateRowEventArgs(0, loopDr)
                            OnValidateGridRow(gvList, loopDr, e)
                            If e.Valid <> True Then
                                objObjectEvents.CacheDrop()
                                If Len(e.ErrorText) > 0 Then
                                    mSysArgs.ShowErr(Me, e.ErrorText)
                                End If
                                Return False
                            End If
                            objResult = BusinessObject.SaveRecord
                            Select Case objResult.Result
                                Case IMethodResult.MethodResultStatus.Success
                                    ' Column 0 receives the ID the save produced, for example the
                                    ' real key of a newly added row. The stamp is copied back so
                                    ' the next save of this row sends the current concurrency
                                    ' value.
                                    If Not loopDr(0).Equals(BusinessObject.ID) Then
                                        loopDr(0) = BusinessObject.ID
                                    End If
                                    If Not loopDr("Concur Time Stamp").Equals(BusinessObject.ConcurTimeStamp) Then
                                        loopDr("Concur Time Stamp") = BusinessObject.ConcurTimeStamp
                                    End If
                                    ' Accepting each row right away marks it Unchanged, so a retry
                                    ' after a later row fails skips it.
                                    loopDr.AcceptChanges()
                                Case Else
                                    objObjectEvents.CacheDrop()
                                    mSysArgs.ShowErr(Me, objResult)
                                    Return False
                            End Select
                    End Select
                Next
                ' Accepts the whole table only after every row has been processed.
                dataTableToSave.AcceptChanges()
                'Only commit the local cache at this level. It is called within a transaction at a higher level
                objObjectEvents.CacheObjectTypeCommit()
            End If
            ' The Finally block clears GridUpdateInProgress on this path, on each early Return
            ' False and after an exception.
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

    ''' <summary>
    ''' Runs after each refresh unless a custom layout is loaded. It hides key and redundant
    ''' columns, opens visible columns for editing when the grid is editable, moves the focus off
    ''' hidden columns, aligns and fits the columns, and then applies the saved layout.
    ''' </summary>
    Private Sub StatisticFilterListControl_AfterRefreshData(ByVal sender As Object) Handles Me.AfterRefreshData
        ' ReSharper force indenting
        If GridView Is Nothing OrElse CustomLayoutLoaded Then Return
        Try
            With GridView
                .BeginUpdate()
                Dim columnsToHide As New List(Of String) 'Init columns to hide
                If .Columns.Count > 0 Then
                    ' Column 0 is hidden as well. HandleGridSave writes the record ID into this
                    ' same position.
                    columnsToHide.Add(.Columns(0).FieldName) 'The hidden 1st column
                    '' The normal hidden columns
                    columnsToHide.Add("StatisticId")
                    ' A name column is hidden only while its filter is set, because every row then
                    ' shows the same value. Example: StatisticId 4 hides "Statistic", and
                    ' StatisticId 0 keeps it visible.
                    If StatisticId <> 0 Then columnsToHide.Add("Statistic")
                    columnsToHide.Add("StatisticBaseFilterId")
                    If StatisticBaseFilterId <> 0 Then columnsToHide.Add("Statistic Base Filter")
                    columnsToHide.Add("FilterOperatorId")
                    If FilterOperatorId <> 0 Then columnsToHide.Add("Filter Operator")
                    If HideDeleted Then
                        columnsToHide.Add("Deleted Date")
                    End If
                    columnsToHide.Add("Concur Time Stamp")
                    columnsToHide.Add("AppUserId")
                    If AppUserId <> 0 Then columnsToHide.Add("App User")
                    For Each columnName As String In columnsToHide
                        UIHelper.DevExpressGrid.HideGridColumn(GridView, columnName) ' make them invisible
                    Next
                    ' Only columns visible at this point become editable. Columns hidden above
                    ' keep their current edit setting.
                    If GridEditable Then
                        For Each col As GridColumn In .Columns
                            If col.Visible Then
                                Dim columnName As String = col.FieldName
                                col.OptionsColumn.AllowEdit = True

                            End If
                        Next
                    End If
                    '' Column properties specific section
                    Select Case ParentKeyColumnName
                        Case "StatisticId"
                            ' When the control is embedded under a parent key, both the id and the
                            ' caption column for that key are hidden whatever the combo value is.
                            .Columns("StatisticId").Visible = False
                            .Columns("Statistic").Visible = False
                        Case "StatisticBaseFilterId"
                            .Columns("StatisticBaseFilterId").Visible = False
                            .Columns("Statistic Base Filter").Visible = False
                        Case "FilterOperatorId"
                            .Columns("FilterOperatorId").Visible = False
                            .Columns("Filter Operator").Visible = False
                        Case "AppUserId"
                            .Columns("AppUserId").Visible = False
                            .Columns("App User").Visible = False
                    End Select
                    VisibleColumnIndexesReset() 'Reset the visible column indexes
                    ' If the focused column has just been hidden, focus moves to the first visible
                    ' column that allows focus.
                    If .FocusedColumn IsNot Nothing AndAlso .FocusedColumn.VisibleIndex < 0 Then
                        For Each column As GridColumn In .VisibleColumns
                            If column.OptionsColumn.AllowFocus Then
                                .FocusedColumn = column
                                Exit For
                            End If
                        Next
                    End If
                    '' Set the grid column alignments
                    UIHelper.XtraGridViewSetAllGridColumnAlignsByDataType(GridView)
                    .OptionsView.ColumnAutoWidth = False 'Don't allow columns to auto sort and destroy column arrangements
                    ' The column widths are fitted after auto width has been turned off.
                    .BestFitColumns()

                    ' The saved layout is applied last, after all the default visibility and width
                    ' settings.
                    LoadGridLayout(mSysArgs)
                End If
            End With
        Catch ex As Exception
            mSysArgs.ShowErr(Me, [GetType]().Name & " ." & MethodBase.GetCurrentMethod().Name, ex)
        Finally
            ' Pairs with BeginUpdate even when an error occurs. The early return above exits
            ' before BeginUpdate is ever called.
            GridView.EndUpdate()
        End Try
    End Sub

    Private Sub objObjectEvents_evtObjectChanged( _
                                                ByVal ObjectType As String, ByVal Action As IObjectEvents.zalbeRexAction, ByVal Values As Object) _
                                                Handles objObjectEvents.evtObjectChanged

        ' Events can still arrive after the control is disposed, and they are ignored.
        If IsDisposed Then Return
        Try
            ' Changes raised by this control's own HandleGridSave are ignored while the save is
            ' running.
            If GridUpdateInProgress Then Return

            If InvokeRequired Then
                ' Re-runs the handler on the UI thread, where the disposal and save checks are
                ' repeated.
                Invoke(Sub() objObjectEvents_evtObjectChanged(ObjectType, Action, Values))
                Return
            End If
            Select Case ObjectType
                Case "StatisticFilter"
                    Select Case Action
                        ' An editable grid is not refreshed, so rows the user is editing are not
                        ' reloaded.
                        Case IObjectEvents.zalbeRexAction.Add, IObjectEvents.zalbeRexAction.Update
                            If GridEditable Then
                                '' don't refresh the grid if it is editable otherwise user will be annoyed
                                Exit Sub
                            End If
                            Me.CheckForChangesAndRefreshData(Values, "")
                        Case IObjectEvents.zalbeRexAction.Delete
                            Dim igrid As GridView = Me.gvList
                            ' The focused handle is read before the removal so it can be restored
                            ' afterwards.
                            Dim ifocusedRowHandle As Integer = igrid.FocusedRowHandle
                            ' ReSharper disable once PossibleInvalidOperationException
                            Me.BaseRowRemoveById(Values, "")
                            ' The selection is kept within range. Example: focused row 9 with 8
                            ' rows left (RowCount 8) selects row 7.
                            If ifocusedRowHandle > igrid.RowCount - 1 Then
                                ifocusedRowHandle = igrid.RowCount - 1
                            End If
                            igrid.SelectRow(ifocusedRowHandle)
                        Case IObjectEvents.zalbeRexAction.RemoveAll
                            ' RemoveAll calls CheckForChangesAndRefreshData with no arguments.
                            Me.CheckForChangesAndRefreshData()
                    End Select
                Case "Statistic"
                    ' A change to a lookup type reloads only the matching combo. The grid is not
                    ' refreshed.
                    Me.StatisticIdControlLoad()
                Case "StatisticBaseFilter"
                    Me.StatisticBaseFilterIdControlLoad()
                Case "FilterOperator"
                    Me.FilterOperatorIdControlLoad()
                Case "AppUser"
                    Me.AppUserIdControlLoad()
            End Select
        Catch ex As Exception
            mSysArgs.ShowErr(Me, [GetType]().Name & " ." & MethodBase.GetCurrentMethod().Name, ex)
            Return
        End Try

    End Sub

    ''' <summary>
    ''' Checks only for disposal and takes no other action on received messages.
    ''' </summary>
    Private Sub objObjectEvents_evtSendMessage(ByVal MessageId As Long, ByVal Message As Object) _
        Handles objObjectEvents.evtSendMessage
        '' Handle received messages here
        If IsDisposed Then Exit Sub

    End Sub

    '' Define filter captions for printing and export
    Private Function GetReportCriteria() As String
        ' ReSharper force indenting
        Dim str As String = ""
        ' Each filter is written as "Caption=text;   ", empty selections included. Example:
        ' "Statistic=X;   Statistic Base Filter=;   Filter Operator=;   App User=;   ".
        str = str & "Statistic=" & Trim(CmbStatisticId.Text) & ";   "
        str = str & "Statistic Base Filter=" & Trim(CmbStatisticBaseFilterId.Text) & ";   "
        str = str & "Filter Operator=" & Trim(CmbFilterOperatorId.Text) & ";   "
        str = str & "App User=" & Trim(CmbAppUserId.Text) & ";   "
        Return str
    End Function

    '' Send grid data to report
    Public Overrides Sub PrintGrid(ByVal previewFirst As Boolean)

        ' Builds the title, criteria and user name for the report and hands them to BasePrintGrid.
        Dim printArgs As New BeforeGridPrintEventArguments()
        Try
            printArgs.Title = "Statistic Filter List"
            printArgs.SubTitle = ""
            printArgs.Criteria = Me.GetReportCriteria
            printArgs.UserName = mSysArgs.AppUserName
            printArgs.FooterText = ""
            ' Counts every grid column, hidden ones included. Example: 5 columns print in
            ' landscape, and 4 or fewer print in portrait.
            printArgs.Landscape = GridView.Columns.Count > 4
            Me.BasePrintGrid(previewFirst, printArgs)
        Catch ex As Exception
            mSysArgs.ShowErr(Me, [GetType]().Name & " ." & MethodBase.GetCurrentMethod().Name, ex)
        End Try
    End Sub

    '' Reactive deleted records
    Private Sub StatisticFilterListControl_ReactivateDeleted(ByVal value As Object) Handles Me.ReactivateDeleted
        ' Reactivates a single id or each id in a list. The ids are converted with CInt before the
        ' call.
        Try
            With BusinessObject
                If TypeOf (value) Is IList Then
                    For Each id As Object In CType(value, List(Of Object))
                        .ReActivateRecord(CInt(id))
                    Next
                Else
                    .ReActivateRecord(CInt(value))
                End If
            End With
        Catch ex As Exception
            mSysArgs.ShowErr(Me, [GetType]().Name & " ." & MethodBase.GetCurrentMethod().Name, ex)
        End Try
    End Sub

    '' Taking acton of DeletedDateChanged event
    '' Update DeletedDate property in Maintain menu component and update grid control
    Private Sub StatisticFilterListControl_DeletedDateChanged(ByVal value As DateTime) Handles Me.DeletedDateChanged

        ' Reloads the grid when the deleted-date filter changes, but only while auto refresh is
        ' on.
        Try
            If AutoRefreshOnFilterChanged Then
                RefreshData() '' listen to the filter value changed event
            End If
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Refreshes only while AutoRefreshOnFilterChanged is on. LoadListControls turns it off while
    ''' it resets the combos.
    ''' </summary>
    Private Sub CmbStatisticId_EditValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CmbStatisticId.EditValueChanged
        Try
            If AutoRefreshOnFilterChanged Then
                RefreshData()
            End If
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same rule for the Statistic Base Filter combo: a refresh follows only when auto refresh is
    ''' on.
    ''' </summary>
    Private Sub CmbStatisticBaseFilterId_EditValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CmbStatisticBaseFilterId.EditValueChanged
        Try
            If AutoRefreshOnFilterChanged Then
                RefreshData()
            End If
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same rule for the Filter Operator combo.
    ''' </summary>
    Private Sub CmbFilterOperatorId_EditValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CmbFilterOperatorId.EditValueChanged
        Try
            If AutoRefreshOnFilterChanged Then
                RefreshData()
            End If
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same rule for the App User combo.
    ''' </summary>
    Private Sub CmbAppUserId_EditValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CmbAppUserId.EditValueChanged
        Try
            If AutoRefreshOnFilterChanged Then
                RefreshData()
            End If
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

End Class
' ReSharper restore ArrangeThisQualifier
