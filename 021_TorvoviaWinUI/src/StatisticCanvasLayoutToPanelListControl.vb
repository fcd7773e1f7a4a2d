' A DevExpress grid list of StatisticCanvasLayoutToPanel records, filtered by two combo boxes
' (statistic and statistic canvas layout), with in-grid editing, an edit form, deletion and
' printing. Init or InitCommon binds the business object, fills the combos with their filters
' cleared, and optionally does a first refresh. Each refresh asks FetchGridArguments for criteria
' built from the combos, and AfterRefreshData then shapes the columns. Grid edits are saved
' through HandleGridSave, which validates each row with OnValidateGridRow and commits cached
' object events. Object events from elsewhere update rows or reload the combo lists, and
' GridUpdateInProgress stops the control from reacting to its own saves.
Imports System.ComponentModel
Imports System.Data
Imports System.Reflection
Imports System.Windows.Forms
Imports DevExpress.Utils
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Menu
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports Torvovia.Interfaces.Constants

Public Class StatisticCanvasLayoutToPanelListControl
    Inherits BaseListControl

#Region " Constructor "

    Public Sub New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.

    End Sub

#End Region

#Region " Initialiser(s) and Property statements "

    Public Overloads Sub Init(businessObject As StatisticCanvasLayoutToPanel)
        ' Both checks run before anything is assigned, so a failed call leaves the control's
        ' business object and system arguments unchanged.
        If businessObject Is Nothing Then
            Throw New ArgumentNullException("businessObject")
        Else
            If businessObject.SysArgs Is Nothing Then
                Throw New NullReferenceException("SysArgs property of business object is not set")
            Else
                ' Setting the property first also builds the field-to-caption map, so InitCommon
                ' finds a business object and does not create a new one.
                Me.BusinessObject = businessObject
                Me.InitCommon(businessObject.SysArgs)
            End If
        End If
    End Sub

    ''' <summary>
    ''' LoadListControls runs before the first RefreshData so the first fetch uses empty filters.
    ''' Enforced deletes are allowed only for users flagged IsTorvoviaUser.
    ''' </summary>
    Protected Overrides Sub InitCommon(sysArgs As ISystemArguments)
        ' mSysArgs must be stored first: the combo loaders, the lazy Statistic and
        ' StatisticCanvasLayout properties and every error display read it.
        mSysArgs = sysArgs
        If BusinessObject Is Nothing Then
            Me.BusinessObject = New StatisticCanvasLayoutToPanel(sysArgs)
        End If
        AllowEnforcedDelete = sysArgs.CoreApp.CurrentAppUser.IsTorvoviaUser
        Me.LoadListControls()
        If EnableAutoDataLoading Then
            Me.RefreshData()
        End If
    End Sub

    <Browsable(False)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Shadows Property BusinessObject As StatisticCanvasLayoutToPanel
        Get
            ' The property shadows the base DataObject, so a data object of any other type reads
            ' as Nothing rather than failing a cast.
            If TypeOf MyBase.DataObject Is StatisticCanvasLayoutToPanel Then
                Return MyBase.DataObject
            Else
                Return Nothing
            End If
        End Get
        Set(value As StatisticCanvasLayoutToPanel)
            MyBase.DataObject = value
            If value Is Nothing Then
                'Do nothing
            Else
                With value
                    ' The map is rebuilt on every assignment. It links the business field
                    ' StatisticCanvasLayoutToPanelId to the grid column "ID" and ConcurTimeStamp
                    ' to "Concur Time Stamp". OnValidateGridRow uses it to find the column for
                    ' each error, and HandleGridSave writes the timestamp back under that caption.
                    .DataRowMapReset()
                    .DataRowMapAdd("StatisticCanvasLayoutToPanelId", "ID")
                    .DataRowMapAdd("ConcurTimeStamp", "Concur Time Stamp")
                End With
            End If
        End Set
    End Property

#End Region

#Region " Filters - Statistic "
    <Browsable(False)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property StatisticId As Integer
        Get
            ' The combo's EditValue is converted to an Integer. Throughout this control, 0 (which
            ' is what Nothing means for an Integer) stands for no statistic filter.
            Return CmbStatisticId.EditValue
        End Get
        Set(value As Integer)
            CmbStatisticId.EditValue = value
        End Set
    End Property

    Private mStatistic As Torvovia.Core.Statistic
    Public ReadOnly Property Statistic As Torvovia.Core.Statistic
        Get
            ' The record is created once and then reused. If its ID differs from the combo value,
            ' it is reset with AddNew when the filter is 0, or reopened otherwise. For example,
            ' cached ID 0 with filter 7 calls OpenRecord(7), and a second read with filter 7
            ' reuses it without any fetch.
            If mStatistic Is Nothing Then
                mStatistic = New Torvovia.Core.Statistic(mSysArgs)
                mStatistic.AddNew()
            End If
            With mStatistic
                If CInt(.ID) <> Me.StatisticId Then
                    If Me.StatisticId = Nothing Then
                        .AddNew()
                    Else
                        Dim strResult As IMethodResult = .OpenRecord(Me.StatisticId)
                        If strResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            ' The cache is cleared before throwing, so the next read starts from a
                            ' fresh object instead of a half-opened one.
                            mStatistic = Nothing
                            Throw New System.ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & strResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return mStatistic
        End Get
    End Property

    Private Sub StatisticIdControlLoad()
        ' The list is loaded with the addItemIndex.All option. The same call reloads it when
        ' another part of the program reports a Statistic change.
        ControlLoadsModule.CmbStatisticIdLoad(mSysArgs, Me.CmbStatisticId, addItemIndex.All)
    End Sub

#End Region

#Region " Filters - Statistic Canvas Layout "
    <Browsable(False)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property StatisticCanvasLayoutId As Integer
        Get
            ' Works like StatisticId: 0 means no layout filter.
            Return CmbStatisticCanvasLayoutId.EditValue
        End Get
        Set(value As Integer)
            CmbStatisticCanvasLayoutId.EditValue = value
        End Set
    End Property

    Private mStatisticCanvasLayout As Torvovia.Core.StatisticCanvasLayout
    Public ReadOnly Property StatisticCanvasLayout As Torvovia.Core.StatisticCanvasLayout
        Get
            ' Same caching rule as Statistic. The layout record is reopened only when its ID no
            ' longer matches the combo, and a failed open clears the cache and throws.
            If mStatisticCanvasLayout Is Nothing Then
                mStatisticCanvasLayout = New Torvovia.Core.StatisticCanvasLayout(mSysArgs)
                mStatisticCanvasLayout.AddNew()
            End If
            With mStatisticCanvasLayout
                If CInt(.ID) <> Me.StatisticCanvasLayoutId Then
                    If Me.StatisticCanvasLayoutId = Nothing Then
                        .AddNew()
                    Else
                        Dim strResult As IMethodResult = .OpenRecord(Me.StatisticCanvasLayoutId)
                        If strResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            mStatisticCanvasLayout = Nothing
                            Throw New System.ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & strResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return mStatisticCanvasLayout
        End Get
    End Property

    Private Sub StatisticCanvasLayoutIdControlLoad()
        ' Also called from objObjectEvents_evtObjectChanged when a StatisticCanvasLayout object
        ' changes elsewhere.
        ControlLoadsModule.CmbStatisticCanvasLayoutIdLoad(mSysArgs, Me.CmbStatisticCanvasLayoutId, addItemIndex.All)
    End Sub

#End Region


#Region " Public Methods "

    Public Sub LoadListControls()
        ' Automatic refresh is switched off while the combos are refilled and reset. Otherwise
        ' each EditValueChanged handler would call RefreshData, up to four times. The caller's
        ' previous setting is restored afterwards, not forced on.
        Dim blnSaveAutoRefreshOnFilterChanged As Boolean = Me.AutoRefreshOnFilterChanged
        Me.AutoRefreshOnFilterChanged = False
        Me.StatisticIdControlLoad()
        ' Assigning Nothing to an Integer property writes 0, which clears the filter. The same
        ' happens at the next reset.
        Me.StatisticId = Nothing
        Me.StatisticCanvasLayoutIdControlLoad()
        Me.StatisticCanvasLayoutId = Nothing
        Me.AutoRefreshOnFilterChanged = blnSaveAutoRefreshOnFilterChanged
    End Sub

    Private Sub StatisticCanvasLayoutToPanelListControl_FetchGridArguments(sender As Object, gridRefreshArgs As GridRefreshArguments) Handles Me.FetchGridArguments
        ' Only filters that are set go into the criteria. For example, StatisticId 5 with layout 0
        ' produces just StatisticId "=" 5, and both at 0 fetch every record.
        Dim criteria As New StatisticCanvasLayoutToPanel.FilterArguments
        With criteria
            If Me.StatisticId <> Nothing Then
                .StatisticId("=") = StatisticId
            End If
            If Me.StatisticCanvasLayoutId <> Nothing Then
                .StatisticCanvasLayoutId("=") = StatisticCanvasLayoutId
            End If
        End With
        gridRefreshArgs.FilterArgs = criteria
    End Sub

    Public Overrides Sub RefreshData()
        ' Refreshes are ignored while HandleGridSave is writing rows, so the grid is not reloaded
        ' partway through a save.
        If GridUpdateInProgress Then Exit Sub
        Try
            ' Columns are cleared unless a saved layout is in use, so AfterRefreshData rebuilds
            ' visibility and widths from scratch for the new data.
            If GridView IsNot Nothing AndAlso Not CustomLayoutLoaded Then
                GridView.Columns.Clear()
            End If
            MyBase.RefreshData()
        Catch exp As Exception
            mSysArgs.ShowErr(Me, exp)
        End Try
    End Sub

    Public Function SaveChanges() As Boolean
        Return HandleGridSave()
    End Function

    Public Overrides Sub EditRecordShow(sender As Object, e As EditRecordShowArguments)
        Dim objEditForm As StatisticCanvasLayoutToPanelEdit
        Dim idToEdit As Integer = Nothing
        Try
            ' The current filter values become defaults for the edit form, so a new record starts
            ' under the statistic and layout being viewed. A value of 0 is passed when no filter
            ' is set.
            Dim defaultList As New List(Of DefaultValue)
            defaultList.Add(New DefaultValue("StatisticId", Me.StatisticId))
            defaultList.Add(New DefaultValue("StatisticCanvasLayoutId", Me.StatisticCanvasLayoutId))
            ' No key means a new record: idToEdit is still 0 and the form opens in add mode.
            If e.KeyValues Is Nothing Then
                objEditForm = New StatisticCanvasLayoutToPanelEdit(mSysArgs)
                objEditForm.SourceGridView = GridView
                objEditForm.OpenForm(idToEdit, defaultList)
                objEditForm.UIHasErrors()
            Else
                ' With a multi-row selection only the first key is edited.
                If TypeOf e.KeyValues Is System.Collections.IList Then
                    idToEdit = CType(e.KeyValues, System.Collections.IList)(0)
                Else
                    idToEdit = e.KeyValues
                End If
                ' Forms already open are searched by name and record Id. If one is already editing
                ' this record, it is restored from minimised and brought forward instead of
                ' opening a second copy.
                For Each objForm As System.Windows.Forms.Form In System.Windows.Forms.Application.OpenForms
                    If objForm.Name = "StatisticCanvasLayoutToPanelEdit" AndAlso objForm.IsDisposed = False Then
                        objEditForm = objForm
                        If CInt(objEditForm.Id) = idToEdit Then
                            With objEditForm
                                .SourceGridView = GridView
                                If .WindowState = System.Windows.Forms.FormWindowState.Minimized Then
                                    .WindowState = System.Windows.Forms.FormWindowState.Normal
                                End If
                                .Visible = True
                                .BringToFront()
                            End With
                            Exit Sub
                        End If
                    End If
                Next
                objEditForm = New StatisticCanvasLayoutToPanelEdit(mSysArgs)
                objEditForm.SourceGridView = GridView
                objEditForm.OpenForm(idToEdit, defaultList)
            End If
        Catch exp As Exception
            mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & MethodBase.GetCurrentMethod.Name, exp)
        End Try
    End Sub

    Public Overrides Sub DeleteRecordShow(sender As Object, e As DeleteRecordShowArguments)
        Dim strResult As IMethodResult
        Dim title As String = "Delete Statistic Canvas Layout To Panel Record"
        Dim keyValues As List(Of Object)
        ' A single key is wrapped in a list, so the checks and the delete below always work on a
        ' list. A list with a count of zero stops with a warning.
        If TypeOf e.KeyValues Is System.Collections.IList Then
            keyValues = CType(e.KeyValues, List(Of Object))
            If keyValues.Count = Nothing Then
                MessageBoxShowWarn("No records have been selected", "Delete Statistic Canvas Layout To Panel record(s)")
                Exit Sub
            End If
        Else
            keyValues = New List(Of Object)
            keyValues.Add(e.KeyValues)
        End If
        Dim strEnforce As String = ""
        ' The prompt says PERMANENTLY only when enforced deletes are allowed and deleted records
        ' are being shown. The same two flags decide the enforce argument of DeleteRecordsByIds
        ' below.
        If AllowEnforcedDelete AndAlso Not HideDeleted Then
            strEnforce = "Do you want to PERMANENTLY "
        End If
        ' Button2 (No) is the default, and any answer other than No goes ahead.
        If MessageBoxShow(String.Format("{0} Delete the {1} selected Statistic Canvas Layout To Panel record(s)?", strEnforce, keyValues.Count.ToString), "Delete Statistic Canvas Layout To Panel Records", System.Windows.Forms.MessageBoxButtons.YesNo, System.Windows.Forms.MessageBoxIcon.Question, System.Windows.Forms.MessageBoxDefaultButton.Button2) <> System.Windows.Forms.DialogResult.No Then
            For Each deleteId As Object In keyValues
                ' Each key that still exists is checked before anything is deleted. A Fail with an
                ' error message cancels the whole delete. A Fail with only a warning asks the user
                ' whether to continue. Any other non-success status shows the error and cancels.
                ' Keys that no longer exist skip the check but stay in keyValues.
                If DirectCast(Me.BusinessObject, BaseBusinessClass).RecordExists(deleteId) Then
                    strResult = DirectCast(Me.BusinessObject, BaseBusinessClass).DeleteRecordOK(deleteId)
                    Select Case strResult.Result
                        Case IMethodResult.MethodResultStatus.Success
                            'Do nothing
                        Case IMethodResult.MethodResultStatus.Fail
                            If Len(strResult.ErrorMessage) > 0 Then
                                MessageBoxShowInfo(strResult.ErrorMessage, title)
                                Exit Sub
                            Else
                                If MessageBoxShow(String.Format("Warning: {0}{1}{2}Continue ?", vbCrLf, strResult.WarningMessage, vbCrLf), "Remove Statistic Canvas Layout To Panel Record", System.Windows.Forms.MessageBoxButtons.YesNo, System.Windows.Forms.MessageBoxIcon.Question) <> System.Windows.Forms.DialogResult.No Then
                                    'Continue
                                Else
                                    Exit Sub
                                End If
                            End If
                        Case Else
                            MessageBoxShowErr(strResult.ErrorMessage, String.Empty)
                            Exit Sub
                    End Select
                End If
            Next
            'Delete record(s)
            Try
                ' Object events raised during the delete are cached. They are committed only on
                ' success and dropped on failure or exception, so listeners hear nothing about a
                ' delete that did not complete.
                Me.objObjectEvents.CacheStart()
                strResult = Me.BusinessObject.DeleteRecordsByIds(keyValues.ToArray, False, True, AllowEnforcedDelete And Not HideDeleted)
                If strResult.Result <> IMethodResult.MethodResultStatus.Success Then
                    Me.objObjectEvents.CacheDrop()
                    mSysArgs.ShowErr(Me, strResult)
                Else
                    ' On success, a Delete event is announced for all keys. This control's own
                    ' handler removes the rows from the grid, and other open lists are told too.
                    ' The cache is committed after a one-second pause.
                    Me.mSysArgs.ObjectEvents.ObjectChanged(Me.BusinessObject.GetType.Name, IObjectEvents.zalbeRexAction.Delete, keyValues)
                    System.Threading.Thread.Sleep(1000)
                    Me.objObjectEvents.CacheCommit()
                    ' When deleted records are hidden by deleted date, DeletedDate is moved to the
                    ' server's current time. The DeletedDateChanged handler at the end of this
                    ' file refreshes if auto refresh is on.
                    If Me.UsesDeletedDate And Me.HideDeleted Then
                        Me.DeletedDate = mSysArgs.GetServerDate
                    End If
                End If
            Catch exp As Exception
                Me.objObjectEvents.CacheDrop()
                mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & MethodBase.GetCurrentMethod.Name, exp)
            End Try
        End If
    End Sub

    Private Sub StatisticCanvasLayoutToPanelListControl_InitNewRow(sender As Object, e As InitNewRowEventArgs) Handles Me.InitNewRow
        Try
            ' A new grid row is first filled with the business object's defaults. A set parent key
            ' column gets -1, and the active filter IDs are copied in, so the new row matches the
            ' list it was added to.
            Dim row As DataRow = CType(sender, DevExpress.XtraGrid.Views.Base.ColumnView).GetDataRow(e.RowHandle)
            BusinessObject.InitDataRow(row)
            If Len(Me.ParentKeyColumnName) > 0 Then
                row(Me.ParentKeyColumnName) = -1
            End If
            If Me.StatisticId <> Nothing Then
                row("StatisticId") = Me.StatisticId
            End If
            If Me.StatisticCanvasLayoutId <> Nothing Then
                row("StatisticCanvasLayoutId") = Me.StatisticCanvasLayoutId
            End If
        Catch exp As Exception
            mSysArgs.ShowErr(Me, exp)
        End Try
    End Sub

    Public Overrides Sub OnValidateGridRow(view As GridView, row As DataRow, e As ValidateRowEventArgs)
        Dim strResult As IMethodResult
        Try
            ' Uniqueness is not checked against the database here. Instead, FetchListTestUnique
            ' below checks the row against the rows already in the grid's data source.
            BusinessObject.SkipDbUniquesness = True
            view.ClearColumnErrors()
            row.ClearErrors()
            ' The row is loaded into the shared business object before ValidateRecord runs. If it
            ' cannot be loaded, validation stops with that error alone.
            strResult = BusinessObject.OpenDataRow(row)
            If strResult.Result <> IMethodResult.MethodResultStatus.Success Then
                e.Valid = False
                e.ErrorText = strResult.ErrorMessage
                Exit Sub
            End If
            Dim results As List(Of IValidateRecordResult) = BusinessObject.ValidateRecord()
            If Not BusinessObject.FetchListTestUnique(GridDatasource, row) Then
                results.Add(New Torvovia.Core.ValidateRecordResult("StatisticCanvasLayoutToPanelId", "Record already exists."))
            End If
            If results.Count > 0 Then
                Dim column As String
                Dim errors As String = ""
                e.Valid = False
                ' Each error is mapped back from the field name to a grid column through the data
                ' row map. Errors on visible columns are shown as column warnings. Errors on
                ' hidden or unmapped columns are joined, one per line, into the row error text,
                ' which can therefore be empty even though the row is invalid.
                For Each result As Torvovia.Core.ValidateRecordResult In results
                    column = Me.BusinessObject.GetDataRowMapFieldName(result.FieldName)
                    If view.Columns(column) IsNot Nothing Then
                        If view.Columns(column).VisibleIndex < 0 Then
                            errors &= result.ErrorMessage & vbCrLf
                        Else
                            view.SetColumnError(view.Columns(column), result.ErrorMessage, DevExpress.XtraEditors.DXErrorProvider.ErrorType.Warning)
                        End If
                    Else
                        errors &= result.ErrorMessage & vbCrLf
                    End If
                Next
                e.ErrorText = errors
                row.RowError = errors
            Else
                e.ErrorText = ""
                e.Valid = True
            End If
        Catch exp As Exception
            e.Valid = False
            mSysArgs.ShowErr(Me, exp)
        End Try
    End Sub

    Public Overrides Function HandleGridSave() As Boolean
        Dim dTable As DataTable = Nothing
        Try
            GridUpdateInProgress = True
            Dim theResult As IMethodResult
            ' Only a DataTable or a DataView (through its Table) can be saved. Any other data
            ' source shows an error and returns False before anything is written.
            Select Case Grid.DataSource.GetType.Name
                Case "DataTable"
                    dTable = Grid.DataSource
                Case "DataView"
                    dTable = CType(Grid.DataSource, DataView).Table
                Case Else
                    mSysArgs.ShowErr(Me, "Grid Datasource is not able to be saved! (non Datatable)")
                    Return False
            End Select
            If dTable IsNot Nothing AndAlso dTable.Rows.Count > 0 Then
                ' Object events are cached for the whole save. Any failure drops them and returns
                ' False at once. Rows saved before the failure have already been accepted and stay
                ' saved.
                Me.objObjectEvents.CacheStart()
                For Each Row As DataRow In dTable.Rows
                    Select Case Row.RowState
                        ' Deleted rows are passed over here; only added and modified rows go
                        ' through the business object.
                        Case DataRowState.Deleted
                            'Do nothing
                        Case DataRowState.Added, DataRowState.Modified
                            theResult = BusinessObject.OpenDataRow(Row)
                            If theResult.Result <> IMethodResult.MethodResultStatus.Success Then
                                Me.objObjectEvents.CacheDrop()
                                mSysArgs.ShowErr(Me, theResult)
                                Return False
                            End If
                            ' The same check as interactive editing is applied, against gvList,
                            ' with a placeholder row handle of 0. If the result is invalid but has
                            ' no text, because all errors were shown on columns, the save returns
                            ' False without a message.
                            Dim valArgs As New ValidateRowEventArgs(0, Row)
                            OnValidateGridRow(gvList, Row, valArgs)
                            If valArgs.Valid = False Then
                                Me.objObjectEvents.CacheDrop()
                                If Len(valArgs.ErrorText) > 0 Then
                                    mSysArgs.ShowErr(Me, valArgs.ErrorText)
                                End If
                                Return False
                            End If
                            theResult = BusinessObject.SaveRecord()
                            Select Case theResult.Result
                                Case IMethodResult.MethodResultStatus.Success
                                    ' After a successful save, the business object's ID is written
                                    ' back to the first column, which holds the record ID. The
                                    ' concurrency timestamp is refreshed too, so a second save of
                                    ' the same row sends current values.
                                    If Row(0).Equals(BusinessObject.ID) = False Then
                                        Row(0) = BusinessObject.ID
                                    End If
                                    If Not Row("Concur Time Stamp").Equals(BusinessObject.ConcurTimeStamp) Then
                                        Row("Concur Time Stamp") = BusinessObject.ConcurTimeStamp
                                    End If
                                    Row.AcceptChanges()
                                Case Else
                                    Me.objObjectEvents.CacheDrop()
                                    mSysArgs.ShowErr(Me, theResult)
                                    Return False
                            End Select
                    End Select
                Next
                dTable.AcceptChanges()
                ' Once every row has saved, the object events for this type are committed in one
                ' step.
                Me.objObjectEvents.CacheObjectTypeCommit()
            End If
            Return True
        Catch exp As Exception
            Me.objObjectEvents.CacheDrop()
            mSysArgs.ShowErr(Me, exp)
        Finally
            ' Cleared in Finally, so a failed save does not leave RefreshData and object-change
            ' handling blocked.
            GridUpdateInProgress = False
        End Try
        Return False
    End Function

    Private Sub StatisticCanvasLayoutToPanelListControl_AfterRefreshData(sender As Object) Handles Me.AfterRefreshData
        ' Defaults are applied only when no custom layout is loaded. Columns are changed inside
        ' BeginUpdate, and the matching EndUpdate runs in Finally even after an error.
        If GridView IsNot Nothing AndAlso Not CustomLayoutLoaded Then
            Try
                With GridView
                    .BeginUpdate()
                    Dim lstVisible As New List(Of String)
                    If .Columns.Count > 0 Then
                        ' These columns are passed to HideGridColumn: the first column (the ID),
                        ' the drill-down and ID columns, and the timestamp. The Statistic or
                        ' Statistic Canvas Layout name column is added only when its filter is
                        ' set, since every row then shows the same value.
                        lstVisible.Add(.Columns(0).FieldName)
                        lstVisible.Add("DrillDownStatisticId")
                        If StatisticId <> Nothing Then
                            lstVisible.Add("Statistic")
                        End If
                        lstVisible.Add("StatisticCanvasLayoutId")
                        If StatisticCanvasLayoutId <> Nothing Then
                            lstVisible.Add("Statistic Canvas Layout")
                        End If
                        lstVisible.Add("Concur Time Stamp")
                        For Each column As String In lstVisible
                            UIHelper.DevExpressGrid.HideGridColumn(GridView, column)
                        Next

                        ' In an editable grid, every visible column is made editable here.
                        If GridEditable Then
                            Dim strEditableColumn As String
                            For Each column As GridColumn In .Columns
                                If column.Visible Then
                                    strEditableColumn = column.FieldName
                                    column.OptionsColumn.AllowEdit = True
                                End If
                            Next
                        End If

                        ' When the list is embedded under a parent, the columns that show that
                        ' parent are turned off as well.
                        Select Case Me.ParentKeyColumnName
                            Case "StatisticId"
                                .Columns("DrillDownStatisticId").Visible = False
                                .Columns("Statistic").Visible = False
                            Case "StatisticCanvasLayoutId"
                                .Columns("StatisticCanvasLayoutId").Visible = False
                                .Columns("Statistic Canvas Layout").Visible = False
                        End Select

                        Me.VisibleColumnIndexesReset()
                        ' If the focused column has just been hidden, focus moves to the first
                        ' visible column that accepts focus, so editing does not start on a hidden
                        ' cell.
                        If .FocusedColumn IsNot Nothing AndAlso .FocusedColumn.VisibleIndex < 0 Then
                            For Each column As GridColumn In .VisibleColumns
                                If column.OptionsColumn.AllowFocus Then
                                    .FocusedColumn = column
                                    Exit For
                                End If
                            Next
                        End If

                        UIHelper.XtraGridViewSetAllGridColumnAlignsByDataType(Me.GridView)
                        .OptionsView.ColumnAutoWidth = False
                        .BestFitColumns()
                        ' The saved grid layout is loaded last, after alignment and best-fit
                        ' widths, so any stored user layout takes precedence over these defaults.
                        Me.LoadGridLayout(mSysArgs)
                    End If
                End With
            Catch exp As Exception
                mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & MethodBase.GetCurrentMethod.Name, exp)
            Finally
                GridView.EndUpdate()
            End Try
        End If
    End Sub

    Private Sub objObjectEvents_evtObjectChanged(ObjectType As String, Action As IObjectEvents.zalbeRexAction, Values As Object) Handles objObjectEvents.evtObjectChanged
        If Not Me.IsDisposed Then
            Try
                ' Events are ignored while this control is saving, so its own saves do not trigger
                ' refreshes mid-save. Events from other threads are re-run on the UI thread
                ' through Invoke before they touch the grid.
                If GridUpdateInProgress Then
                    Return
                End If
                If Me.InvokeRequired Then
                    Me.Invoke(Sub() objObjectEvents_evtObjectChanged(ObjectType, Action, Values))
                    Return
                End If

                Select Case ObjectType
                    Case "StatisticCanvasLayoutToPanel"
                        Select Case Action
                            Case IObjectEvents.zalbeRexAction.Add, IObjectEvents.zalbeRexAction.Change
                                ' In an editable grid, Add and Change events are ignored, so
                                ' pending in-grid edits are not overwritten by a refresh.
                                If Me.GridEditable Then
                                    Return
                                End If
                                Me.CheckForChangesAndRefreshData(Values, "")
                            Case IObjectEvents.zalbeRexAction.Delete
                                With Me.gvList
                                    ' After deleted rows are removed, the row at the old focused
                                    ' position is selected, moved to the last row if needed. For
                                    ' example, focus on row 4 with four rows left selects row 3.
                                    Dim intColumnId As Integer = .FocusedRowHandle
                                    Me.BaseRowRemoveById(Values, "")
                                    If intColumnId > (.RowCount - 1) Then
                                        intColumnId = .RowCount - 1
                                    End If
                                    .SelectRow(intColumnId)
                                End With
                            Case IObjectEvents.zalbeRexAction.Refresh
                                Me.CheckForChangesAndRefreshData()
                        End Select
                    ' Changes to statistics or layouts elsewhere only reload the matching combo
                    ' list. The grid itself is not refreshed.
                    Case "Statistic"
                        Me.StatisticIdControlLoad()
                    Case "StatisticCanvasLayout"
                        Me.StatisticCanvasLayoutIdControlLoad()
                End Select
            Catch exp As Exception
                mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & MethodBase.GetCurrentMethod.Name, exp)
            End Try
        End If
    End Sub

    Private Sub objObjectEvents_evtSendMessage(MessageId As Long, Message As Object) Handles objObjectEvents.evtSendMessage
        If Me.IsDisposed Then Exit Sub
    End Sub

    Private Function GetReportCriteria() As String
        Dim strCriteria As String = ""
        ' Builds the criteria line for the printout from the combos' display text. For example, it
        ' gives "Statistic=A;   Statistic Canvas Layout=B;   ".
        strCriteria &= "Statistic=" & Trim(Me.CmbStatisticId.Text) & ";   "
        strCriteria &= "Statistic Canvas Layout=" & Trim(Me.CmbStatisticCanvasLayoutId.Text) & ";   "
        Return strCriteria
    End Function

    Public Overrides Sub PrintGrid(previewFirst As Boolean)
        Dim eventArgs As New BeforeGridPrintEventArguments
        Try
            With eventArgs
                .Title = "Statistic Canvas Layout To Panel List"
                .SubTitle = ""
                .Criteria = Me.GetReportCriteria
                .UserName = mSysArgs.AppUserName
                .FooterText = ""
                ' Landscape is chosen when the view has more than four columns. That count
                ' includes hidden columns.
                .Landscape = GridView.Columns.Count > 4
            End With
            MyBase.BasePrintGrid(previewFirst, eventArgs)
        Catch exp As Exception
            mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & MethodBase.GetCurrentMethod.Name, exp)
        End Try
    End Sub

    Private Sub StatisticCanvasLayoutToPanelListControl_ReactivateDeleted(value As Object) Handles Me.ReactivateDeleted
        Try
            Dim bo As StatisticCanvasLayoutToPanel = BusinessObject

            If TypeOf value Is System.Collections.IList Then
                For Each deleteId As Object In CType(value, List(Of Object))
                    'Do nothing
                Next
            End If
        Catch exp As Exception
            mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & MethodBase.GetCurrentMethod.Name, exp)
        End Try
    End Sub

    Private Sub StatisticCanvasLayoutToPanelListControl_DeletedDateChanged(value As Date) Handles Me.DeletedDateChanged
        Try
            ' Changing the deleted-date cutoff refreshes the list only when automatic refresh on
            ' filter changes is on.
            If AutoRefreshOnFilterChanged Then
                Me.RefreshData()
            End If
        Catch exp As Exception
            mSysArgs.ShowErr(Me, exp)
        End Try
    End Sub

#End Region

    Private Sub CmbStatisticId_EditValueChanged(sender As Object, e As EventArgs) Handles CmbStatisticId.EditValueChanged
        Try
            ' Each filter change refetches with new criteria. LoadListControls turns this off
            ' while it resets both combos.
            If AutoRefreshOnFilterChanged Then
                Me.RefreshData()
            End If
        Catch exp As Exception
            mSysArgs.ShowErr(Me, exp)
        End Try
    End Sub

    Private Sub CmbStatisticCanvasLayoutId_EditValueChanged(sender As Object, e As EventArgs) Handles CmbStatisticCanvasLayoutId.EditValueChanged
        Try
            ' Same rule as the statistic filter. The new layout value is read by
            ' FetchGridArguments during the refresh.
            If AutoRefreshOnFilterChanged Then
                Me.RefreshData()
            End If
        Catch exp As Exception
            mSysArgs.ShowErr(Me, exp)
        End Try
    End Sub

End Class
