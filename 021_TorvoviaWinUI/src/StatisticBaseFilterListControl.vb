''' <summary>
''' A grid list control for StatisticBaseFilter records. It turns two lookup combos, a three-state
''' UserCanSpecify value and the deleted-date setting into filter arguments, then loads and shapes
''' the grid and edits, validates, saves, deletes and reactivates rows through the business object
''' held in DataObject. Init (or InitCommon) has to run before the other members, because it sets
''' mSysArgs and BusinessObject, which they use. Saves and deletes are wrapped in objObjectEvents
''' CacheStart, then CacheCommit on success or CacheDrop on failure. Incoming object-change events
''' refresh the grid or reload a combo. Filter changes trigger RefreshData only while
''' AutoRefreshOnFilterChanged is true, and LoadListControls suspends that flag while it resets the
''' combos.
''' </summary>
Public Class StatisticBaseFilterListControl
    Inherits BaseListControl
    ''' <summary>
    ''' List control for business object type StatisticBaseFilter
    ''' </summary>

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

#Region "Standard Stuff"

    ''' <summary>
    ''' Initialise system by setting up system arguments and then refreshing the grid
    ''' </summary>
    ''' <param name="businessObject">StatisticBaseFilter. Business object that supplies the system arguments</param>
    Public Overloads Sub Init(ByVal businessObject As Torvovia.Core.StatisticBaseFilter)
        ' Both preconditions are checked before any state is changed: a missing object raises
        ' ArgumentNullException and a missing SysArgs raises NullReferenceException.
        If businessObject Is Nothing Then Throw New ArgumentNullException("businessObject")
        If businessObject.SysArgs Is Nothing Then Throw New NullReferenceException("SysArgs property of business object is not set")
        ' BusinessObject is assigned before InitCommon, so InitCommon finds it set and does not
        ' replace it with a new instance.
        Me.BusinessObject = businessObject
        InitCommon(businessObject.SysArgs)
    End Sub

    ''' <summary>
    ''' Stores the system arguments, makes sure a business object exists and sets the
    ''' enforced-delete permission. It then fills the filter combos and refreshes the grid only when
    ''' EnableAutoDataLoading is true.
    ''' </summary>
    Protected Overrides Sub InitCommon(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments)
        mSysArgs = sysArgs
        ' When nothing has been assigned yet, a fresh StatisticBaseFilter is built from sysArgs,
        ' so later members never start from an empty DataObject here.
        If Me.BusinessObject Is Nothing Then
            Me.BusinessObject = New Torvovia.Core.StatisticBaseFilter(sysArgs)
        End If
        ' Permanent deletion is offered only to users for whom IsTorvoviaUser is true.
        Me.AllowEnforcedDelete = sysArgs.CoreApp.CurrentAppUser.IsTorvoviaUser

        ' The combos are loaded and reset to 0 before the refresh, so the first FetchGridArguments
        ' call adds no Statistic or FilterSQLDataType condition.
        LoadListControls()
        If EnableAutoDataLoading Then RefreshData()
    End Sub

    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Shadows Property BusinessObject() As Core.StatisticBaseFilter
        Get
            ' Returns Nothing whenever DataObject is empty or holds some other type, rather than
            ' failing on the cast.
            If TypeOf Me.DataObject Is Core.StatisticBaseFilter Then
                Return CType(Me.DataObject, Core.StatisticBaseFilter)
            Else
                Return Nothing
            End If
        End Get
        Set(ByVal value As Core.StatisticBaseFilter)
            ' The data-row map links field names to grid column captions. For example,
            ' StatisticBaseFilterId maps to "ID" and ConcurTimeStamp maps to "Concur Time Stamp".
            ' OnValidateGridRow looks up columns through this map, and HandleGridSave writes back
            ' the "Concur Time Stamp" column. The map is reset before the two entries are added.
            MyBase.DataObject = value
            If Not value Is Nothing Then
                With value
                    .DataRowMapReset()
                    .DataRowMapAdd("StatisticBaseFilterId", "ID")
                    .DataRowMapAdd("ConcurTimeStamp", "Concur Time Stamp")
                End With
            End If
        End Set
    End Property

#End Region
#Region "Filter Controls"
#Region "Statistic"
    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Property StatisticId() As Integer
        Get
            ' CInt of a Nothing EditValue gives 0, and 0 is treated throughout the control as no
            ' Statistic selected.
            Return CInt(Me.CmbStatisticId.EditValue)
        End Get
        Set(ByVal value As Integer)
            Me.CmbStatisticId.EditValue = value
        End Set
    End Property

    Private mStatistic As Core.Statistic
    ''' <summary>
    ''' Lazily creates the cached Statistic and keeps it in step with StatisticId. If the cached ID
    ''' differs, an id of 0 gives a blank new record and any other id opens that record. For
    ''' example, a cached ID of 3 with StatisticId 7 calls OpenRecord(7).
    ''' </summary>
    Public ReadOnly Property Statistic() As Core.Statistic
        Get
            If mStatistic Is Nothing Then
                mStatistic = New Core.Statistic(mSysArgs)
                mStatistic.AddNew()
            End If
            With mStatistic
                If CInt(.ID) <> Me.StatisticId Then
                    If Me.StatisticId = 0 Then
                        .AddNew()
                    Else
                        Dim result As Interfaces.IMethodResult = .OpenRecord(Me.StatisticId)
                        If result.Result <> Interfaces.IMethodResult.MethodResultStatus.OK Then
                            ' The cache is cleared so the next read starts over. The With block
                            ' still holds its own reference, so .ClassNameAsWords on the next line
                            ' reads the failed object.
                            mStatistic = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return mStatistic
        End Get
    End Property

    Private Sub StatisticIdControlLoad()
        ' Fills the Statistic combo including an "all" entry.
        ControlLoadsModule.CmbStatisticIdLoad(mSysArgs, Me.CmbStatisticId, Interfaces.Constants.addItemIndex.addAllItem)
    End Sub
#End Region
#Region "Filter SQLData Type"
    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Property FilterSQLDataTypeId() As Integer
        Get
            Return CInt(Me.CmbFilterSQLDataTypeId.EditValue)
        End Get
        Set(ByVal value As Integer)
            Me.CmbFilterSQLDataTypeId.EditValue = value
        End Set
    End Property

    Private mFilterSQLDataType As Core.FilterSQLDataType
    ''' <summary>
    ''' Same lazy-load and resync pattern as Statistic, driven by FilterSQLDataTypeId: 0 gives a
    ''' blank record, any other id opens that record, and a failed open clears the cache and throws.
    ''' </summary>
    Public ReadOnly Property FilterSQLDataType() As Core.FilterSQLDataType
        Get
            If mFilterSQLDataType Is Nothing Then
                mFilterSQLDataType = New Core.FilterSQLDataType(mSysArgs)
                mFilterSQLDataType.AddNew()
            End If
            With mFilterSQLDataType
                If CInt(.ID) <> Me.FilterSQLDataTypeId Then
                    If Me.FilterSQLDataTypeId = 0 Then
                        .AddNew()
                    Else
                        Dim result As Interfaces.IMethodResult = .OpenRecord(Me.FilterSQLDataTypeId)
                        If result.Result <> Interfaces.IMethodResult.MethodResultStatus.OK Then
                            mFilterSQLDataType = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return mFilterSQLDataType
        End Get
    End Property

    Private Sub FilterSQLDataTypeIdControlLoad()
        ' Unlike the Statistic combo, this load also receives the current DeletedDate.
        ControlLoadsModule.CmbFilterSQLDataTypeIdLoad(mSysArgs, Me.CmbFilterSQLDataTypeId, Interfaces.Constants.addItemIndex.addAllItem, Me.DeletedDate)
    End Sub
#End Region
#End Region
#Region "Filter Control ItemChanged Events"

    ''' <summary>
    ''' Turns auto-refresh off while the combos are reloaded and reset to 0, so their
    ''' EditValueChanged handlers do not refresh the grid once per change. The caller's setting is
    ''' put back afterwards.
    ''' </summary>
    Public Sub LoadListControls()
        Dim refreshOnFilterChanged As Boolean = Me.AutoRefreshOnFilterChanged
        Me.AutoRefreshOnFilterChanged = False

        StatisticIdControlLoad()
        Me.StatisticId = 0
        FilterSQLDataTypeIdControlLoad()
        Me.FilterSQLDataTypeId = 0

        Me.AutoRefreshOnFilterChanged = refreshOnFilterChanged
    End Sub
#End Region
#Region "Others"

    ''' <summary>
    ''' Builds the grid query from the filter state. Zero ids and an Indeterminate UserCanSpecify
    ''' add no condition. For example, StatisticId 5, FilterSQLDataTypeId 0 and Checked give
    ''' StatisticId = 5 and UserCanSpecify = True.
    ''' </summary>
    Private Sub StatisticBaseFilterListControl_FetchGridArguments(sender As Object, gridRefreshArgs As GridRefreshArguments) Handles Me.FetchGridArguments
        Dim filterArgs As New Core.StatisticBaseFilter.FilterArguments()
        With filterArgs
            If Me.StatisticId <> 0 Then .StatisticId("=") = Me.StatisticId
            If Me.FilterSQLDataTypeId <> 0 Then .FilterSQLDataTypeId("=") = Me.FilterSQLDataTypeId
            Select Case Me.UserCanSpecify
                Case CheckState.Unchecked
                    .UserCanSpecify("=") = False
                Case CheckState.Checked
                    .UserCanSpecify("=") = True
            End Select
            ' When deleted rows are shown, only rows with a DeletedDate on or after the control's
            ' DeletedDate are asked for; when they are hidden, no DeletedDate condition is added
            ' here.
            If Not Me.HideDeleted Then
                .DeletedDate(">=") = Me.DeletedDate
            End If
        End With
        gridRefreshArgs.FilterArgs = filterArgs
    End Sub

    ''' <summary>
    ''' Does nothing while HandleGridSave is running. Without a custom layout, the columns are
    ''' cleared so the base refresh rebuilds them and AfterRefreshData can hide and arrange them
    ''' again. Errors are shown, not rethrown.
    ''' </summary>
    Public Overrides Sub RefreshData()
        If Not Me.GridUpdateInProgress Then
            Try
                If Not Me.GridView Is Nothing AndAlso Not Me.CustomLayoutLoaded Then
                    Me.GridView.Columns.Clear()
                End If
                MyBase.RefreshData()
            Catch ex As Exception
                mSysArgs.ShowErr(Me, ex)
            End Try
        End If
    End Sub

    Public Function SaveChanges() As Boolean
        Return Me.HandleGridSave
    End Function

    ''' <summary>
    ''' Deletes the selected keys after confirmation. All rows are checked with DeleteRecordOK
    ''' before anything is deleted, so an abort during the checks leaves every record in place. One
    ''' DeleteRecordsByIds call then deletes the whole batch.
    ''' </summary>
    Public Overrides Sub DeleteRecordShow(ByVal sender As Object, ByVal e As DeleteRecordShowArguments)
        Const Caption As String = "Delete Statistic Base Filter Record"
        Dim warningMessage As String
        Dim keyValues As List(Of Object) = Nothing
        If TypeOf e.KeyValues Is IList Then
            ' A list of keys must actually be a List(Of Object) for this cast; a single key is
            ' wrapped into a one-item list instead.
            keyValues = CType(e.KeyValues, List(Of Object))
            If keyValues.Count = 0 Then
                MessageBoxShowWarn("No records have been selected", "Delete Statistic Base Filter record(s)")
                Exit Sub
            End If
        Else
            keyValues = New List(Of Object)({e.KeyValues})
        End If
        Dim AllowSuperDelete As String = ""
        ' The permanent wording shows only when enforced delete is allowed and deleted rows are
        ' visible, the same condition passed as the last argument of DeleteRecordsByIds.
        If Me.AllowEnforcedDelete AndAlso Not Me.HideDeleted Then AllowSuperDelete = "Do you want to PERMANENTLY "
        ' Button2 makes No the default answer, so pressing Enter cancels the delete.
        If MessageBoxShow(String.Format("{0} Delete the {1} selected Statistic Base Filter record(s)?", AllowSuperDelete, keyValues.Count.ToString), "Delete Statistic Base Filter Records", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = System.Windows.Forms.DialogResult.No Then
            Exit Sub
        End If
        Dim result As Interfaces.IMethodResult
        For Each Id As Object In keyValues
            ' Keys for which RecordExists is false skip the check but stay in keyValues for the
            ' batch delete.
            If Me.BusinessObject.RecordExists(Id) Then
                result = Me.BusinessObject.DeleteRecordOK(Id)
                Select Case result.Result
                    Case Interfaces.IMethodResult.MethodResultStatus.OK
                        'no warnings. So, all good to delete single record.
                    Case Interfaces.IMethodResult.MethodResultStatus.SaveWarning
                        ' A SaveWarning that carries an error message is treated as a hard stop.
                        If Len(result.ErrorMessage) > 0 Then
                            MessageBoxShowErr(result.ErrorMessage, Caption)
                            Exit Sub
                        End If
                        warningMessage = String.Format("Warning: {0}{1}{2}Continue ?", ControlChars.CrLf, result.WarningMessage, ControlChars.CrLf)
                        ' Any answer other than No moves on to the next key; No abandons the whole
                        ' delete.
                        If Not MessageBoxShow(warningMessage, "Remove Statistic Base Filter Record", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.No Then
                            Continue For
                        Else
                            Exit Sub
                        End If
                    Case Else
                        mSysArgs.ShowErr(Me, result)
                        Exit Sub
                End Select
            End If
        Next
        Try
            objObjectEvents.CacheStart()
            ' Runs inside a cache transaction: a failed result or an exception drops the cache,
            ' and success broadcasts aDeleted for all keys before the cache is committed.
            result = Me.BusinessObject.DeleteRecordsByIds(keyValues.ToArray, False, True, Me.AllowEnforcedDelete And Not Me.HideDeleted)
            If result.Result <> Interfaces.IMethodResult.MethodResultStatus.OK Then
                objObjectEvents.CacheDrop()
                mSysArgs.ShowErr(Me, result)
            Else
                mSysArgs.ObjectEvents.ObjectChanged(Me.BusinessObject.GetType.Name, Interfaces.IObjectEvents.zalbeRexAction.aDeleted, keyValues)
                System.Threading.Thread.Sleep(1000) 'pause before allowing other users to action this
                objObjectEvents.CacheCommit()
                ' When deleted rows are hidden and the control uses a deleted date, DeletedDate is
                ' moved to the server's current date.
                If Me.UsesDeletedDate And Me.HideDeleted Then
                    Me.DeletedDate = mSysArgs.GetServerDate
                End If
            End If
        Catch ex As Exception
            objObjectEvents.CacheDrop()
            mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Seeds each new grid row from the business object's defaults. It then copies in the active
    ''' filter values, so the new row matches the current filter. UserCanSpecify is stored as 0 or
    ''' 1; Indeterminate leaves the value that InitDataRow set.
    ''' </summary>
    Private Sub StatisticBaseFilterListControl_InitNewRow(sender As Object, e As DevExpress.XtraGrid.Views.Grid.InitNewRowEventArgs) Handles Me.InitNewRow
        Try
            Dim row As System.Data.DataRow = CType(sender, DevExpress.XtraGrid.Views.Base.ColumnView).GetDataRow(e.RowHandle)
            Me.BusinessObject.InitDataRow(row)
            ' When the control is bound under a parent, the parent key column is given -1.
            If Len(Me.ParentKeyColumnName) > 0 Then
                row(Me.ParentKeyColumnName) = -1
            End If
            If Me.StatisticId <> 0 Then row("StatisticId") = Me.StatisticId
            If Me.FilterSQLDataTypeId <> 0 Then row("FilterSQLDataTypeId") = Me.FilterSQLDataTypeId
            Select Case Me.UserCanSpecify
                Case CheckState.Unchecked
                    row("UserCanSpecify") = 0
                Case CheckState.Checked
                    row("UserCanSpecify") = 1
            End Select
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Validates a grid row through the business object. Problems in visible mapped columns appear
    ''' as column warnings, and the others are joined into the row error text. HandleGridSave also
    ''' calls this for each changed row.
    ''' </summary>
    Public Overrides Sub OnValidateGridRow(ByVal view As DevExpress.XtraGrid.Views.Grid.GridView, ByVal row As DataRow, ByVal e As DevExpress.XtraGrid.Views.Base.ValidateRowEventArgs)
        Try
            ' SkipDbUniquesness is set before validation, and uniqueness is then checked against
            ' the rows of the grid's own DataTable by FetchListTestUnique.
            Me.BusinessObject.SkipDbUniquesness = True
            view.ClearColumnErrors()
            row.ClearErrors()

            ' The row must load into the business object before ValidateRecord can check it; if it
            ' does not, the row is invalid and carries the load error.
            Dim result As Interfaces.IMethodResult = Me.BusinessObject.OpenDataRow(row)
            If result.Result <> Interfaces.IMethodResult.MethodResultStatus.OK Then
                e.Valid = False
                e.ErrorText = result.ErrorMessage
                Exit Sub
            End If

            Dim validateResults As List(Of Interfaces.IValidateRecordResult) = Me.BusinessObject.ValidateRecord
            If Not Me.BusinessObject.FetchListTestUnique(CType(Me.GridDatasource, DataTable), row) Then
                validateResults.Add(New Core.ValidateRecordResult("StatisticBaseFilterId", "Record already exists."))
            End If

            If validateResults.Count > 0 Then
                e.Valid = False
                Dim fieldName As String
                Dim errorMessage As String = ""
                ' Example: the duplicate error is raised on StatisticBaseFilterId, which maps to
                ' "ID". When that column is hidden, as AfterRefreshData does with the first
                ' column, its VisibleIndex is below 0 and the message goes into the row error text
                ' instead of a column warning.
                For Each resultItem As Core.ValidateRecordResult In validateResults
                    fieldName = Me.BusinessObject.GetDataRowMapFieldName(resultItem.FieldName)
                    If Not view.Columns(fieldName) Is Nothing Then
                        If view.Columns(fieldName).VisibleIndex < 0 Then
                            errorMessage &= resultItem.ErrorMessage & ControlChars.NewLine
                        Else
                            view.SetColumnError(view.Columns(fieldName), resultItem.ErrorMessage, DevExpress.XtraEditors.DXErrorProvider.ErrorType.Warning)
                        End If
                    Else
                        errorMessage &= resultItem.ErrorMessage & ControlChars.NewLine
                    End If
                Next
                e.ErrorText = errorMessage
                row.RowError = errorMessage
            Else
                e.ErrorText = ""
                e.Valid = True
            End If
        Catch ex As Exception
            ' Any exception marks the row invalid so the edit cannot be committed.
            e.Valid = False
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Saves every Added or Modified row in one cache transaction: each row is opened, validated
    ''' through OnValidateGridRow and saved. The first failure drops the cache and returns False,
    ''' but rows already saved have had AcceptChanges. GridUpdateInProgress stays set throughout, so
    ''' RefreshData and the object-change handler ignore the events the save produces.
    ''' </summary>
    Public Overrides Function HandleGridSave() As Boolean
        Dim records As System.Data.DataTable = Nothing
        Try
            Me.GridUpdateInProgress = True
            Dim result As Interfaces.IMethodResult
            Select Case Me.Grid.DataSource.GetType.Name
                Case "DataTable"
                    records = CType(Me.Grid.DataSource, DataTable)
                Case "DataView"
                    records = CType(Me.Grid.DataSource, DataView).Table
                Case Else
                    mSysArgs.ShowErr(Me, "Grid Datasource is not able to be saved! (non Datatable)")
                    Return False
            End Select

            ' An empty or missing table starts no cache and still returns True.
            If Not records Is Nothing AndAlso records.Rows.Count > 0 Then
                objObjectEvents.CacheStart()

                For Each row As DataRow In records.Rows
                    ' Unchanged, Deleted and Detached rows are skipped, so rows marked Deleted are
                    ' not sent to the business object here.
                    Select Case row.RowState
                        Case DataRowState.Added, DataRowState.Modified
                        Case Else
                            Continue For
                    End Select

                    result = Me.BusinessObject.OpenDataRow(row)
                    If result.Result <> Interfaces.IMethodResult.MethodResultStatus.OK Then
                        objObjectEvents.CacheDrop()
                        mSysArgs.ShowErr(Me, result)
                        Return False
                    End If

                    ' A new ValidateRowEventArgs lets the interactive validation rule be reused;
                    ' only Valid and ErrorText are read back.
                    Dim eventArgs As New DevExpress.XtraGrid.Views.Base.ValidateRowEventArgs(0, row)
                    Me.OnValidateGridRow(Me.gvList, row, eventArgs)
                    If Not eventArgs.Valid Then
                        objObjectEvents.CacheDrop()
                        If Len(eventArgs.ErrorText) > 0 Then
                            mSysArgs.ShowErr(Me, eventArgs.ErrorText)
                        End If
                        Return False
                    End If

                    result = Me.BusinessObject.SaveRecord
                    Select Case result.Result
                        Case Interfaces.IMethodResult.MethodResultStatus.OK
                            ' Column 0 holds the record key; after a successful save it gets the
                            ' ID the business object now holds, which for an added row can differ
                            ' from the key it started with.
                            If Not row(0).Equals(Me.BusinessObject.ID) Then
                                row(0) = Me.BusinessObject.ID
                            End If
                            ' The row takes the timestamp the business object holds after the
                            ' save, so the grid and the record agree before the row is accepted.
                            If Not row("Concur Time Stamp").Equals(Me.BusinessObject.ConcurTimeStamp) Then
                                row("Concur Time Stamp") = Me.BusinessObject.ConcurTimeStamp
                            End If
                            row.AcceptChanges()
                        Case Else
                            objObjectEvents.CacheDrop()
                            mSysArgs.ShowErr(Me, result)
                            Return False
                    End Select
                Next
                ' AcceptChanges on the table also commits rows still marked Deleted, which removes
                ' them from the table.
                records.AcceptChanges()
                objObjectEvents.CacheObjectTypeCommit()
            End If
            Return True
        Catch ex As Exception
            objObjectEvents.CacheDrop()
            mSysArgs.ShowErr(Me, ex)
        Finally
            Me.GridUpdateInProgress = False
        End Try
        ' Reached only after an exception has been caught and shown.
        Return False
    End Function

    ''' <summary>
    ''' Reacts to object-change broadcasts. It ignores them once the control is disposed or while a
    ''' grid save runs, and moves to the UI thread when needed. Changes to this record type update
    ''' the grid. Changes to Statistic or FilterSQLDataType reload the matching combo so its list
    ''' stays current.
    ''' </summary>
    Private Sub objObjectEvents_evtObjectChanged(ByVal ObjectType As String, ByVal Action As Interfaces.IObjectEvents.zalbeRexAction, ByVal Values As Object) Handles objObjectEvents.evtObjectChanged
        If Me.IsDisposed Then Exit Sub
        Try
            If GridUpdateInProgress Then Exit Sub
            If Me.InvokeRequired Then
                ' Invoke runs the same handler, with the same arguments, synchronously on the
                ' control's thread, and this call then stops.
                Me.Invoke(Sub() objObjectEvents_evtObjectChanged(ObjectType, Action, Values))
                Exit Sub
            End If
            Select Case ObjectType
                Case "StatisticBaseFilter"
                    Select Case Action
                        Case Interfaces.IObjectEvents.zalbeRexAction.aSaved, Interfaces.IObjectEvents.zalbeRexAction.aUpdated
                            ' Saved or updated records refresh the grid only when it is not
                            ' editable.
                            If Not Me.GridEditable Then
                                Me.CheckForChangesAndRefreshData(Values, "")
                            End If
                        Case Interfaces.IObjectEvents.zalbeRexAction.aDeleted
                            With Me.gvList
                                ' The focused position is remembered so selection stays near the
                                ' removed rows. For example, if the focus was on handle 9 and only
                                ' 9 rows remain, it moves to handle 8.
                                Dim rowHandle As Integer = .FocusedRowHandle
                                Me.BaseRowRemoveById(Values, "")
                                If rowHandle > .RowCount - 1 Then rowHandle = .RowCount - 1
                                .SelectRow(rowHandle)
                            End With
                        Case Interfaces.IObjectEvents.zalbeRexAction.aCacheCommitted
                            Me.CheckForChangesAndRefreshData()
                    End Select
                Case "Statistic"
                    StatisticIdControlLoad()
                Case "FilterSQLDataType"
                    FilterSQLDataTypeIdControlLoad()
            End Select
        Catch ex As Exception
            mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    Private Sub objObjectEvents_evtSendMessage(ByVal MessageId As Long, ByVal Message As Object) Handles objObjectEvents.evtSendMessage
        If Me.IsDisposed Then Exit Sub
    End Sub

    ''' <summary>
    ''' Builds the report's criteria line from the texts the filter controls show. Each entry is
    ''' followed by a semicolon and three spaces, for example "Statistic=&lt;combo text&gt;;   ".
    ''' </summary>
    Private Function GetReportCriteria() As String
        Dim sCriteria As String = ""
        sCriteria &= "Statistic=" & Trim(CmbStatisticId.Text) & ";   "
        sCriteria &= "Filter SQLData Type=" & Trim(CmbFilterSQLDataTypeId.Text) & ";   "
        sCriteria &= "User Can Specify=" & Trim(ChkUserCanSpecify.Text) & ";   "
        Return sCriteria
    End Function

    Public Overrides Sub PrintGrid(ByVal previewFirst As Boolean)
        Dim e As New BeforeGridPrintEventArguments
        Try
            e.Title = "Statistic Base Filter List"
            e.SubTitle = ""
            e.Criteria = Me.GetReportCriteria()
            e.UserName = mSysArgs.AppUserName
            e.FooterText = ""
            ' Columns.Count includes hidden columns, so a grid with six columns, three of them
            ' hidden, still prints in landscape.
            e.Landscape = Me.GridView.Columns.Count > 4
            Me.BasePrintGrid(previewFirst, e)
        Catch ex As Exception
            mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Reactivates one key or each key in a List(Of Object), one call per key. An exception stops
    ''' the loop, and keys already processed stay reactivated.
    ''' </summary>
    Private Sub StatisticBaseFilterListControl_ReactivateDeleted(value As Object) Handles Me.ReactivateDeleted
        Try
            With Me.BusinessObject
                If TypeOf value Is IList Then
                    For Each item As Object In CType(value, List(Of Object))
                        .ReActivateRecord(CInt(item))
                    Next
                Else
                    .ReActivateRecord(CInt(value))
                End If
            End With
        Catch ex As Exception
            mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Like the combo handlers below, a filter change refreshes the grid only while
    ''' AutoRefreshOnFilterChanged is true, so LoadListControls can change filters without
    ''' reloading.
    ''' </summary>
    Private Sub StatisticBaseFilterListControl_DeletedDateChanged(value As Date) Handles Me.DeletedDateChanged
        Try
            If Me.AutoRefreshOnFilterChanged Then
                Me.RefreshData()
            End If
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub CmbStatisticId_EditValueChanged(sender As Object, e As EventArgs) Handles CmbStatisticId.EditValueChanged
        Try
            If Me.AutoRefreshOnFilterChanged Then
                Me.RefreshData()
            End If
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub CmbFilterSQLDataTypeId_EditValueChanged(sender As Object, e As EventArgs) Handles CmbFilterSQLDataTypeId.EditValueChanged
        Try
            If Me.AutoRefreshOnFilterChanged Then
                Me.RefreshData()
            End If
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub ChkUserCanSpecify_EditValueChanged(sender As Object, e As EventArgs) Handles ChkUserCanSpecify.EditValueChanged
        Try
            If Me.AutoRefreshOnFilterChanged Then
                Me.RefreshData()
            End If
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Three-state filter value: Checked and Unchecked filter the grid, seed new rows and hide the
    ''' "User Can Specify" column; Indeterminate does none of these.
    ''' </summary>
    <System.ComponentModel.Browsable(False), System.ComponentModel.DefaultValue(CheckState.Indeterminate), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Property UserCanSpecify As CheckState = CheckState.Indeterminate

    ''' <summary>
    ''' Opens the edit form. No key means a new record with Id 0 and the current StatisticId as a
    ''' default. For an existing key, an open edit form already showing that Id is restored and
    ''' brought forward instead of opening a second one.
    ''' </summary>
    Public Overrides Sub EditRecordShow(ByVal sender As Object, ByVal e As EditRecordShowArguments)
        Try
            Dim Id As Integer = 0
            Dim editForm As StatisticBaseFilterEdit

            Dim defaults As New List(Of DefaultValue)
            defaults.Add(New DefaultValue("StatisticId", Me.StatisticId))

            If e.KeyValues Is Nothing Then
                editForm = New StatisticBaseFilterEdit(mSysArgs)
                editForm.SourceGridView = Me.GridView
                editForm.OpenForm(Id, defaults)
                editForm.UIHasErrors()
            Else
                If TypeOf e.KeyValues Is IList Then
                    ' When several rows are selected, only the first key is edited.
                    Id = CInt(CType(e.KeyValues, IList).Item(0))
                Else
                    Id = CInt(e.KeyValues)
                End If
                For Each openForm As Form In System.Windows.Forms.Application.OpenForms
                    ' Open forms are matched by the Name "StatisticBaseFilterEdit" and then by
                    ' their Id.
                    If openForm.Name = "StatisticBaseFilterEdit" AndAlso Not openForm.IsDisposed Then
                        editForm = CType(openForm, StatisticBaseFilterEdit)
                        If CInt(editForm.Id) = Id Then
                            With editForm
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
                editForm = New StatisticBaseFilterEdit(mSysArgs)
                editForm.SourceGridView = Me.GridView
                editForm.OpenForm(Id, defaults)
            End If
        Catch ex As Exception
            mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Shapes the rebuilt grid unless a custom layout is loaded. It hides the key, timestamp and
    ''' parent columns, and any lookup column whose value the active filter fixes. For example, with
    ''' StatisticId 5 every row has the same statistic, so "Statistic" is hidden. It then moves
    ''' focus off hidden columns, sizes the columns and applies the saved layout last.
    ''' </summary>
    Private Sub StatisticBaseFilterListControl_AfterRefreshData(sender As Object) Handles Me.AfterRefreshData
        If Me.GridView Is Nothing OrElse Me.CustomLayoutLoaded Then Exit Sub
        Try
            With Me.GridView
                ' BeginUpdate is paired with EndUpdate in Finally, so the view is unlocked even on
                ' error. The early exit above happens before BeginUpdate, so it needs no
                ' EndUpdate.
                .BeginUpdate()
                Dim hideColumns As New List(Of String)
                ' With no columns, nothing is hidden or sized, but EndUpdate still runs.
                If .Columns.Count > 0 Then
                    hideColumns.Add(.Columns(0).FieldName) 'ID
                    hideColumns.Add("StatisticId")
                    If Me.StatisticId <> 0 Then hideColumns.Add("Statistic")
                    hideColumns.Add("FilterSQLDataTypeId")
                    If Me.FilterSQLDataTypeId <> 0 Then hideColumns.Add("Filter SQLData Type")
                    Select Case Me.UserCanSpecify
                        Case CheckState.Unchecked, CheckState.Checked
                            hideColumns.Add("User Can Specify")
                    End Select
                    If Me.HideDeleted Then hideColumns.Add("Deleted Date")
                    hideColumns.Add("Concur Time Stamp")

                    For Each columnName As String In hideColumns
                        Torvovia.WinUI.UIHelper.DevExpressGrid.HideGridColumn(GridView, columnName)
                    Next

                    ' In an editable grid, every visible column is made editable here.
                    If GridEditable Then
                        For Each column As DevExpress.XtraGrid.Columns.GridColumn In Me.GridView.Columns
                            If column.Visible Then
                                column.OptionsColumn.AllowEdit = True
                            End If
                        Next
                    End If
                    Select Case ParentKeyColumnName
                        Case "StatisticId"
                            .Columns("StatisticId").Visible = False
                            .Columns("Statistic").Visible = False
                        Case "FilterSQLDataTypeId"
                            .Columns("FilterSQLDataTypeId").Visible = False
                            .Columns("Filter SQLData Type").Visible = False
                        Case "UserCanSpecify"
                            .Columns("UserCanSpecify").Visible = False
                            .Columns("User Can Specify").Visible = False
                    End Select
                    VisibleColumnIndexesReset()
                    ' If the focused column has just been hidden, focus moves to the first visible
                    ' column that allows focus.
                    If Not .FocusedColumn Is Nothing AndAlso .FocusedColumn.VisibleIndex < 0 Then
                        For Each col As DevExpress.XtraGrid.Columns.GridColumn In .VisibleColumns
                            If col.OptionsColumn.AllowFocus Then
                                .FocusedColumn = col
                                Exit For
                            End If
                        Next
                    End If
                    UIHelper.XtraGridViewSetAllGridColumnAlignsByDataType(GridView)
                    .OptionsView.ColumnAutoWidth = False
                    .BestFitColumns()
                    ' LoadGridLayout runs after the default hiding and sizing above.
                    Me.LoadGridLayout(mSysArgs)
                End If
            End With
        Catch ex As Exception
            mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)
        Finally
            Me.GridView.EndUpdate()
        End Try
    End Sub

#End Region

End Class
