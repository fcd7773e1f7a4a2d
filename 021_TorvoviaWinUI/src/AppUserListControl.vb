' Shows a filterable, editable grid of application user records and keeps it in step with changes
' made elsewhere. Init stores the business object and system arguments, loads the type combo and
' then calls RefreshData. The base control raises FetchGridArguments, where the type combo, the
' three-state activated box and the deleted-date setting become filter arguments. It then raises
' AfterRefreshData, where columns are hidden, locked and sized. In-grid edits are checked by
' OnValidateGridRow and written back by HandleGridSave. Saves and deletes run inside the
' object-events cache, and evtObjectChanged updates the grid for user changes except while
' GridUpdateInProgress is set.
Imports System.ComponentModel
Imports System.Data
Imports System.Reflection
Imports DevExpress.Data.Filtering
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraReports.UI
Imports Torvovia.Core
Imports Torvovia.Interfaces

Public Class AppUserListControl
    Inherits BaseListControl

#Region "Initialisation and Destruction"

    Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
    End Sub

    ''' <summary>
    ''' Requires a non-null object whose SysArgs is set. The object is stored before InitCommon
    ''' runs, so InitCommon keeps it instead of creating a fresh AppUser.
    ''' </summary>
    Public Overloads Sub Init(ByVal businessObject As AppUser)
        If businessObject Is Nothing Then
            Throw New System.ArgumentNullException("businessObject")
        End If

        If businessObject.SysArgs Is Nothing Then
            Throw New System.NullReferenceException("SysArgs property of business object is not set")
        End If

        Me.BusinessObject = businessObject

        Me.InitCommon(businessObject.SysArgs)
    End Sub

    Protected Overloads Overrides Sub InitCommon(ByVal sysArgs As Interfaces.ISystemArguments)
        ' Initializes the grid and common properties from the specified system arguments.
        mSysArgs = sysArgs
        ' objObjectEvents is the handled event source (see the Handles clauses below), so
        ' assigning it here is what connects evtObjectChanged and evtSendMessage to this control.
        Me.objObjectEvents = mSysArgs.ObjectEvents
        ' Covers callers that reach InitCommon without going through Init, so that BusinessObject
        ' is never Nothing afterwards.
        If Me.BusinessObject Is Nothing Then Me.BusinessObject = New Torvovia.Core.AppUser(sysArgs)
        ' Only Torvovia users may delete permanently.
        AllowEnforcedDelete = sysArgs.CoreApp.CurrentAppUser.IsTorvoviaUser
        ' The combo must be loaded before any refresh, because FetchGridArguments and
        ' EditRecordShow read AppUserTypeId from it.
        Me.LoadListControls()
        Me.GridEditable = True
        Me.GridEditAddMethod = BaseListControl.GridEditAddMethodIndex.OpenEditForm

        ' When auto loading is off, the grid stays empty until the caller invokes RefreshData
        ' itself.
        If Me.EnableAutoDataLoading Then Me.RefreshData()
    End Sub

#End Region

#Region " Public Properties"

    ''' <summary>
    ''' Stored in the base DataObject; the getter yields Nothing when DataObject holds anything
    ''' other than an AppUser. The setter rebuilds the field-to-caption map that the grid columns
    ''' use: for example, field ConcurTimeStamp becomes column "Concur Time Stamp", which
    ''' HandleGridSave writes back and OnValidateGridRow resolves through GetDataRowMapFieldName.
    ''' </summary>
    <System.ComponentModel.Browsable(False), _
     System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property BusinessObject() As Torvovia.Core.AppUser
        ' Refers to the contained business object.
        Get
            Return TryCast(DataObject, AppUser)
        End Get

        Set(ByVal value As Torvovia.Core.AppUser)
            Me.DataObject = value
            If value IsNot Nothing Then
                With value
                    .DataRowMapReset()
                    .DataRowMapAdd("AppUserId", "ID")
                    .DataRowMapAdd("Activated", "Activated")
                    .DataRowMapAdd("ConcurTimeStamp", "Concur Time Stamp")
                End With
            End If
        End Set
    End Property

    ''' <summary>
    ''' CInt of an empty EditValue gives 0. LoadListControls sets 0 to select the all-types entry,
    ''' so 0 means no type filter throughout this control.
    ''' </summary>
    <System.ComponentModel.Browsable(False), _
    System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property AppUserTypeId() As Integer
        ' Refers to the selected AppUserTypeId
        Get
            Return CInt(Me.CmbAppUserTypeId.EditValue)
        End Get
        Set(ByVal value As Integer)
            Me.CmbAppUserTypeId.EditValue = value
        End Set
    End Property

    ''' <summary>
    ''' Cached type record, reused across reads of AppUserType and reloaded only when the combo
    ''' selection changes.
    ''' </summary>
    Private mAppUserType As Torvovia.Core.AppUserType
    ''' <summary>
    ''' Creates the record lazily, then syncs it with the combo. If the combo reads 5 and the cached
    ''' ID is 3, record 5 is opened; a second read with 5 reuses it without a reload. If the combo
    ''' reads 0, a blank new record is used. A failed open clears the cache and throws, so the next
    ''' read starts over.
    ''' </summary>
    Public ReadOnly Property AppUserType() As Torvovia.Core.AppUserType
        Get
            If mAppUserType Is Nothing Then
                mAppUserType = New Torvovia.Core.AppUserType(mSysArgs)
                mAppUserType.AddNew()
            End If

            With mAppUserType
                If CInt(.ID) <> AppUserTypeId Then
                    If AppUserTypeId = 0 Then
                        .AddNew()
                    Else
                        Dim result As Interfaces.IMethodResult = .OpenRecord(AppUserTypeId)
                        If result.Result <> IMethodResult.MethodResultStatus.Success Then
                            mAppUserType = Nothing
                            Throw New System.ApplicationException("Unable to open AppUserType record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With

            Return mAppUserType
        End Get
    End Property

    ''' <summary>
    ''' Three-state filter: Checked and Unchecked restrict the list and preset new records, while
    ''' Indeterminate means both and leaves them alone.
    ''' </summary>
    <System.ComponentModel.Browsable(False), _
    System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property Activated() As System.Windows.Forms.CheckState
        Get
            Return Me.ChkActivated.CheckState
        End Get

        Set(ByVal Value As System.Windows.Forms.CheckState)
            Me.ChkActivated.CheckState = Value
        End Set
    End Property

#End Region

#Region " Loading the list fields"

    ''' <summary>
    ''' Auto refresh is suspended so that filling the combo and resetting it to 0 do not each
    ''' trigger RefreshData through CmbAppUserTypeId_EditValueChanged. The caller's setting is
    ''' restored afterwards.
    ''' </summary>
    Public Sub LoadListControls()
        Dim bOrigAutoRefresh As Boolean = Me.AutoRefreshOnFilterChanged
        Me.AutoRefreshOnFilterChanged = False
        Torvovia.WinUI.ControlLoadsModule.CmbAppUserTypeIdLoad(mSysArgs, Me.CmbAppUserTypeId, Torvovia.Interfaces.Constants.addItemIndex.All, Me.DeletedDate)

        'set to all items after load
        Me.AppUserTypeId = 0
        Me.AutoRefreshOnFilterChanged = bOrigAutoRefresh
    End Sub

#End Region

#Region " FetchGridArguments Handling "

    'Is called when RefreshData or DeletedDate changed
    Private Sub AppUserListControl_FetchGridArguments(ByVal sender As System.Object, ByVal gridRefreshArgs As Torvovia.WinUI.GridRefreshArguments) Handles MyBase.FetchGridArguments
        ' Builds the filter that the base refresh sends to the data layer from the current state
        ' of the filter controls.
        Dim filterValues As New AppUser.FilterArguments()
        With filterValues
            ' The integer is used as a condition here, so a type filter is added only for a
            ' nonzero, specific type.
            If Me.AppUserTypeId Then .AppUserTypeId("=") = Me.AppUserTypeId
            ' Indeterminate matches neither case, so no Activated condition is added.
            Select Case Me.Activated
                Case CheckState.Unchecked
                    .Activated("=") = False
                Case CheckState.Checked
                    .Activated("=") = True
            End Select
            ' When deleted rows are shown, a DeletedDate ">=" condition is added using the
            ' control's DeletedDate.
            If Me.HideDeleted = False Then .DeletedDate(">=") = Me.DeletedDate
        End With

        gridRefreshArgs.FilterArgs = filterValues
    End Sub

#End Region

#Region " Display List "

    Public Overrides Sub RefreshData()
        ' Prevents a reload from replacing the grid's data source while HandleGridSave is still
        ' walking its rows.
        If Me.GridUpdateInProgress Then Exit Sub

        Try
            ' Clearing the columns lets the base rebuild them for the new data. A loaded custom
            ' layout keeps its columns.
            If Me.GridView IsNot Nothing AndAlso Me.CustomLayoutLoaded = False Then Me.GridView.Columns.Clear()

            ' use refresh data in base class to open the grid and set up columns as detailed in the samples.
            ' AfterRefreshData is called to set visibilities and other column properties.
            MyBase.RefreshData()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Public entry point for callers outside the grid; it returns False if any row fails to load,
    ''' validate or save.
    ''' </summary>
    Public Function SaveChanges() As Boolean
        Return HandleGridSave()
    End Function

    ''' <summary>called to edit a record when a line is selected in the list grid or when called by the navigator (sender).
    ''' </summary>
    Public Overrides Sub EditRecordShow(ByVal sender As Object, ByVal e As EditRecordShowArguments)

        'Local variables
        Dim editForm As AppUserEdit
        ' Stays 0 for a new record, which is what OpenForm receives on the new-record path.
        Dim AppUserId As Int32

        Try
            ' Defaults carry the current filter choices into the edit form, so a new record
            ' matches the list it was created from. An Indeterminate Activated adds no default.
            Dim defaultValues = New System.Collections.Generic.List(Of DefaultValue)
            defaultValues.Add(New DefaultValue("AppUserTypeId", Me.AppUserTypeId))

            Select Case Me.Activated
                Case CheckState.Unchecked
                    defaultValues.Add(New DefaultValue("Activated", False))
                Case CheckState.Checked
                    defaultValues.Add(New DefaultValue("Activated", True))
            End Select

            ' No key values means the user asked for a new record rather than editing a selected
            ' one.
            If e.KeyValues Is Nothing Then
                editForm = New AppUserEdit(mSysArgs)
                editForm.SourceGridView = GridView
                editForm.OpenForm(AppUserId, defaultValues)
                editForm.UIHasErrors()
            Else
                ' With a multi-row selection only the first key is opened.
                If TypeOf (e.KeyValues) Is System.Collections.IList Then
                    AppUserId = CType(e.KeyValues, System.Collections.IList)(0)
                Else
                    AppUserId = e.KeyValues
                End If

                ' If a form for this user ID is already open, no second form is created.
                If UIHelper.GetExistingForm(Of AppUserEdit)(Function(f) (AppUserId.Equals(f.Id)), True) IsNot Nothing Then Exit Sub

                editForm = New AppUserEdit(mSysArgs)
                editForm.SourceGridView = GridView
                editForm.OpenForm(AppUserId, defaultValues)
            End If

        Catch ex As Exception
            mSysArgs.ShowErr(Me, Me.GetType().Name & " ." & System.Reflection.MethodBase.GetCurrentMethod().Name, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Accepts a single key or a list of keys and confirms with the user before deleting anything.
    ''' It asks the business object whether each record may be deleted, then deletes them all in one
    ''' call inside the events cache.
    ''' </summary>
    Public Overrides Sub DeleteRecordShow(ByVal sender As Object, ByVal e As DeleteRecordShowArguments)
        Dim actionName As String = "Delete App User Record"

        Dim aId As List(Of Object)
        ' The value is cast to List(Of Object), so a list key must be of exactly that type.
        If TypeOf (e.KeyValues) Is IList Then
            aId = CType(e.KeyValues, List(Of Object))
            If aId.Count = 0 Then
                Me.MessageBoxShow("No records have been selected", "Delete App User record(s)", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
        Else
            aId = New List(Of Object)
            aId.Add(e.KeyValues)
        End If

        ' Allow the user to cancel the operation.  If the user clicks on Yes the system will delete the records.
        Dim permanentString As String = ""
        ' The same condition is passed as the last argument of DeleteRecordsByIds, so the wording
        ' matches what actually happens.
        If Me.AllowEnforcedDelete AndAlso Me.HideDeleted = False Then permanentString = "Do you want to PERMANENTLY "

        ' Button2 makes No the default, so pressing Enter does not delete anything.
        Dim retBut As DialogResult = Me.MessageBoxShow(permanentString & "Delete the " & aId.Count.ToString & " selected App User record(s)?", "Delete App User Records", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2)
        If retBut = DialogResult.No Then Exit Sub

        Dim result As IMethodResult

        ' Iterate all records checking if we can delete the record
        For Each iId As Object In aId

            ' Records that no longer exist skip the check but stay in aId for the bulk delete. A
            ' failure with an error message stops everything, a failure with only a warning lets
            ' the user choose to continue, and any other status shows the error and stops.
            If Me.BusinessObject.RecordExists(iId) = True Then
                result = Me.BusinessObject.DeleteRecordOK(iId)
                Select Case result.Result
                    Case IMethodResult.MethodResultStatus.Success
                        Continue For
                    Case IMethodResult.MethodResultStatus.Failure
                        If Len(result.ErrorMessage) > 0 Then
                            Me.MessageBoxShow(result.ErrorMessage, actionName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                            Exit Sub
                        Else
                            If Me.MessageBoxShow("Warning: " & vbCrLf & result.WarningMessage & vbCrLf & "Continue ?", "Remove App User Record", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then Exit Sub
                        End If
                        Continue For
                    Case Else
                        mSysArgs.ShowErr(Me, result)
                        Exit Sub
                End Select
            End If
        Next


        Try
            ' Pairs with CacheCommit on success and with CacheDrop on failure or exception, so
            ' every exit path below closes the cache.
            objObjectEvents.CacheStart()

            result = Me.BusinessObject.DeleteRecordsByIds(aId.ToArray, False, True, (AllowEnforcedDelete And Not HideDeleted))
            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                objObjectEvents.CacheDrop()
                mSysArgs.ShowErr(Me, result)
                Exit Sub
            Else
                ' Announces the deletion with the list of IDs; this control's own evtObjectChanged
                ' handler removes the matching rows from the grid.
                mSysArgs.ObjectEvents.ObjectChanged(Me.BusinessObject.GetType().Name, IObjectEvents.zalbeRexAction.RecordDeleted, aId)

                ' Here we give a short break to background worker thread.
                System.Threading.Thread.Sleep(1000)

                Me.objObjectEvents.CacheCommit()
                ' With deleted rows hidden, DeletedDate is moved to the server's current date.
                If UsesDeletedDate And HideDeleted Then Me.DeletedDate = mSysArgs.GetServerDate
            End If

        Catch ex As Exception
            objObjectEvents.CacheDrop()
            mSysArgs.ShowErr(Me, Me.GetType().Name & " ." & System.Reflection.MethodBase.GetCurrentMethod().Name, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Fills a row newly added in the grid with the business object's defaults, then applies the
    ''' current filter values so the row stays visible under the filter.
    ''' </summary>
    Private Sub AppUserListControl_InitNewRow(ByVal sender As System.Object, ByVal e As DevExpress.XtraGrid.Views.Grid.InitNewRowEventArgs) Handles MyBase.InitNewRow
        Try
            Dim dr As DataRow = CType(sender, ColumnView).GetDataRow(e.RowHandle)
            Me.BusinessObject.InitDataRow(dr)

            ' A child list marks its parent key with -1 on new rows.
            If Len(ParentKeyColumnName) > 0 Then dr(ParentKeyColumnName) = -1

            'set values of Type and Activated from edits
            If Me.AppUserTypeId Then dr("AppUserTypeId") = Me.AppUserTypeId
            ' The row stores Activated as 0 or 1; Indeterminate leaves the default set by
            ' InitDataRow.
            Select Case Me.Activated
                Case CheckState.Unchecked
                    dr("Activated") = 0
                Case CheckState.Checked
                    dr("Activated") = 1
            End Select

        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Loads the row into the shared business object and runs its validation with the database
    ''' uniqueness check switched off. Each error goes to its grid column when that column is
    ''' visible; otherwise it is appended to the row error text. For example, an error on
    ''' ConcurTimeStamp maps to "Concur Time Stamp", which is hidden, so its message lands in
    ''' ErrorText.
    ''' </summary>
    Public Overrides Sub OnValidateGridRow(ByVal view As GridView, ByVal row As DataRow, ByVal e As DevExpress.XtraGrid.Views.Base.ValidateRowEventArgs)
        Try
            Me.BusinessObject.SkipDbUniquesness = True
            ' Errors from an earlier pass are cleared first, so only current problems remain
            ' marked.
            view.ClearColumnErrors()
            row.ClearErrors()
            Dim result As Interfaces.IMethodResult = Me.BusinessObject.OpenDataRow(row)
            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                e.Valid = False
                e.ErrorText = result.ErrorMessage
                Exit Sub
            End If

            Dim errs As List(Of Interfaces.IValidateRecordResult) = Me.BusinessObject.ValidateRecord()
            ' Any error makes the row invalid, even if all of them were shown only as column
            ' warnings.
            If errs.Count > 0 Then
                e.Valid = False
                Dim colName As String
                Dim msg As String = ""
                For Each err As Torvovia.Core.ValidateRecordResult In errs
                    colName = BusinessObject.GetDataRowMapFieldName(err.FieldName)
                    If view.Columns(colName) IsNot Nothing Then
                        If view.Columns(colName).VisibleIndex < 0 Then
                            msg = msg & err.ErrorMessage & vbCrLf
                        Else
                            view.SetColumnError(view.Columns(colName), err.ErrorMessage, DevExpress.XtraEditors.DXErrorProvider.ErrorType.Warning)
                        End If
                    Else
                        msg = msg & err.ErrorMessage & vbCrLf
                    End If
                Next

                e.ErrorText = msg
                row.RowError = msg
                Exit Sub
            End If

            e.ErrorText = ""
            e.Valid = True
        Catch ex As Exception
            e.Valid = False
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Works only when the grid is bound to a DataTable or a DataView over one. Each added or
    ''' modified row is loaded, validated and saved through the business object, and the first
    ''' failure drops the cache and returns False. Rows saved before that failure have already been
    ''' accepted and stay saved.
    ''' </summary>
    Public Overrides Function HandleGridSave() As Boolean
        Dim saveTable As DataTable = Nothing
        Try
            ' Blocks RefreshData and evtObjectChanged until the Finally clears it, so events
            ' raised by the saves do not reload the grid mid-loop.
            Me.GridUpdateInProgress = True
            Dim result As Interfaces.IMethodResult
            Select Case Me.Grid.DataSource.GetType.Name
                Case "DataTable"
                    saveTable = TryCast(Me.Grid.DataSource, DataTable)
                Case "DataView"
                    saveTable = CType(Me.Grid.DataSource, DataView).Table
                Case Else
                    mSysArgs.ShowErr(Me, "Grid Datasource is not able to be saved! (non Datatable)")
                    Return False
            End Select

            If saveTable IsNot Nothing AndAlso saveTable.Rows.Count > 0 Then
                Me.objObjectEvents.CacheStart()

                For Each dr As DataRow In saveTable.Rows
                    Select Case dr.RowState
                        ' Unchanged and deleted rows are skipped; only added and modified rows are
                        ' written.
                        Case DataRowState.Added, DataRowState.Modified
                            result = Me.BusinessObject.OpenDataRow(dr)
                            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                                objObjectEvents.CacheDrop()
                                mSysArgs.ShowErr(Me, result)
                                Return False
                            End If

                            ' The row handle 0 is only a placeholder; validation works from the
                            ' DataRow, the same path the grid uses on edit.
                            Dim a As DevExpress.XtraGrid.Views.Base.ValidateRowEventArgs = New DevExpress.XtraGrid.Views.Base.ValidateRowEventArgs(0, dr)
                            OnValidateGridRow(Me.gvList, dr, a)
                            If a.Valid = False Then
                                objObjectEvents.CacheDrop()
                                If Len(a.ErrorText) > 0 Then mSysArgs.ShowErr(Me, a.ErrorText)
                                Return False
                            End If

                            result = Me.BusinessObject.SaveRecord()

                            Select Case result.Result
                                Case IMethodResult.MethodResultStatus.Success
                                    ' Record has successfully saved (either new or modified). Set grid values to saved values.
                                    If dr(0).Equals(Me.BusinessObject.ID) = False Then dr(0) = Me.BusinessObject.ID
                                    ' Refreshing the timestamp lets the next save of this row pass
                                    ' the concurrency check against the value just written.
                                    If dr("Concur Time Stamp").Equals(Me.BusinessObject.ConcurTimeStamp) = False Then dr("Concur Time Stamp") = Me.BusinessObject.ConcurTimeStamp
                                    ' Tell the row that it is current and no longer modified. THIS IS IMPORTANT
                                    dr.AcceptChanges()
                                Case Else
                                    objObjectEvents.CacheDrop()
                                    mSysArgs.ShowErr(Me, result)
                                    Return False
                            End Select

                        Case Else
                            Continue For
                    End Select
                Next
                saveTable.AcceptChanges()
                ' Change notifications are released only once every row has saved.
                Me.objObjectEvents.CacheObjectTypeCommit()
            End If
            ' Right all changes have hopefully taken place and the grid can be put back to normal.
            Return True

        Catch ex As Exception
            objObjectEvents.CacheDrop()
            mSysArgs.ShowErr(Me, ex)
        Finally
            Me.GridUpdateInProgress = False
        End Try
        ' Reached only after an exception, because every other path has already returned.
        Return False
    End Function

#End Region

#Region "Print Grid Overrides"

    ''' <summary>
    ''' Builds the criteria line printed on the report from the visible filter texts, for example
    ''' "Type=X;   Activated=Y;   ".
    ''' </summary>
    Private Function GetReportCriteria() As String
        Dim Criteria As String
        Criteria = ""
        Criteria = Criteria & "Type=" & Trim(Me.CmbAppUserTypeId.Text) & ";   "
        Criteria = Criteria & "Activated=" & Trim(Me.ChkActivated.Text) & ";   "
        Return Criteria
    End Function

    Public Overrides Sub PrintGrid(ByVal previewFirst As Boolean)
        Dim e1 As New BeforeGridPrintEventArguments
        Try
            e1.Title = "App User List"
            e1.SubTitle = ""
            e1.Criteria = GetReportCriteria()
            e1.UserName = mSysArgs.AppUserName
            e1.FooterText = ""
            ' Counts all columns, hidden ones included, so five or more columns print in
            ' landscape.
            e1.Landscape = Me.GridView.Columns.Count > 4
            BasePrintGrid(previewFirst, e1)
        Catch ex As Exception
            mSysArgs.ShowErr(Me, Me.GetType().Name & " ." & System.Reflection.MethodBase.GetCurrentMethod().Name, ex)
        End Try
    End Sub

#End Region

#Region " Handle form specific Control changes"

    ''' <summary>
    ''' Reactivates one deleted record or each record in a list. Each key is converted with CInt, so
    ''' a key that is not numeric raises and is reported by the catch.
    ''' </summary>
    Private Sub AppUserListControl_ReactivateDeleted(ByVal value As Object) Handles MyBase.ReactivateDeleted
        Try
            With Me.BusinessObject
                If TypeOf (value) Is IList Then
                    For Each item As Object In CType(value, List(Of Object))
                        .ReActivateRecord(CInt(item))
                    Next
                Else
                    .ReActivateRecord(CInt(value))
                End If
            End With

        Catch ex As Exception
            mSysArgs.ShowErr(Me, Me.GetType().Name & " ." & System.Reflection.MethodBase.GetCurrentMethod().Name, ex)
        End Try
    End Sub

    Private Sub AppUserListControl_DeletedDateChanged(ByVal value As Date) Handles MyBase.DeletedDateChanged
        Try
            ' Reloads only when auto refresh is on; LoadListControls switches it off while it
            ' fills the filter controls.
            If Me.AutoRefreshOnFilterChanged Then RefreshData()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub CmbAppUserTypeId_EditValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbAppUserTypeId.EditValueChanged
        Try
            ' A new type choice changes both the filter and whether the Type column is shown.
            If Me.AutoRefreshOnFilterChanged Then RefreshData()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub ChkActivated_EditValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkActivated.EditValueChanged
        Try
            ' A new Activated state changes both the filter and whether the Activated column is
            ' shown.
            If Me.AutoRefreshOnFilterChanged Then RefreshData()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

#End Region

#Region " Handle Grid Updates "

    ''' <summary>
    ''' Hides columns that the filter makes redundant, locks every visible column except Activated
    ''' for editing, and sizes the columns. A saved layout is applied last, so it overrides these
    ''' defaults.
    ''' </summary>
    Private Sub AppUserListControl_AfterRefreshData(ByVal sender As Object) Handles MyBase.AfterRefreshData
        '<Summary>Apply special formatting to grid columns after the grid refresh method has finished</Summary>
        If Me.GridView IsNot Nothing AndAlso Me.CustomLayoutLoaded = False Then
            With Me.GridView
                Try
                    .BeginUpdate()
                    If .Columns.Count > 0 Then
                        ' Index 0 is used because the ID is the first column, the same one
                        ' HandleGridSave writes through dr(0).
                        .Columns(0).Visible = False  'AppUserId - the first column always
                        .Columns("AppUserTypeId").Visible = False
                        ' With a single type selected, every row shows the same type, so the
                        ' column is shown only for all types; Activated is shown likewise only
                        ' when Indeterminate.
                        .Columns("Type").Visible = (Me.AppUserTypeId = 0)
                        .Columns("Activated").Visible = (Me.Activated = CheckState.Indeterminate)
                        .Columns("Concur Time Stamp").Visible = False
                        .Columns("Deleted Date").Visible = (Me.HideDeleted = False)

                        ' Only visible columns are touched, so hidden ones keep whatever edit
                        ' setting they already had.
                        If Me.GridEditable Then
                            Dim col As GridColumn
                            For Each col In .Columns
                                If col.Visible Then
                                    Select Case col.FieldName
                                        Case "Activated"
                                            col.OptionsColumn.AllowEdit = True
                                        Case Else
                                            col.OptionsColumn.AllowEdit = False
                                    End Select
                                End If
                            Next
                        End If

                        ' When this list is embedded under a parent keyed on one of these columns,
                        ' that column repeats the parent's value and is hidden.
                        Select Case Me.ParentKeyColumnName
                            Case "AppUserTypeId"
                                .Columns("AppUserTypeId").Visible = False
                                .Columns("Type").Visible = False
                            Case "Activated"
                                .Columns("Activated").Visible = False
                                .Columns("Activated").Visible = False
                        End Select

                        'reset visible indexes after changes
                        VisibleColumnIndexesReset()

                        ' If the focused column was just hidden, focus moves to the first visible
                        ' column that accepts focus.
                        If .FocusedColumn IsNot Nothing AndAlso .FocusedColumn.VisibleIndex < 0 Then
                            For Each col As GridColumn In .VisibleColumns
                                If col.OptionsColumn.AllowFocus Then
                                    .FocusedColumn = col
                                    Exit For
                                End If
                            Next
                        End If

                        UIHelper.XtraGridViewSetAllGridColumnAlignsByDataType(Me.GridView)

                        .OptionsView.ColumnAutoWidth = False
                        .BestFitColumns()

                        'call to load custom grid layout if available
                        LoadGridLayout(mSysArgs)

                    End If
                Catch ex As Exception
                    mSysArgs.ShowErr(Me, Me.GetType().Name & " ." & System.Reflection.MethodBase.GetCurrentMethod().Name, ex)
                Finally
                    ' EndUpdate runs in Finally, so the view is never left locked after an
                    ' exception.
                    .EndUpdate()
                End Try
            End With
        End If
    End Sub

    'Handle the change event of objectevents
    Private Sub objObjectEvents_evtObjectChanged(ByVal ObjectType As String, ByVal Action As IObjectEvents.zalbeRexAction, ByVal Values As Object) Handles objObjectEvents.evtObjectChanged
        ' Keeps the grid in line with AppUser changes announced anywhere in the application. It
        ' ignores events while this control is disposed or is saving itself.
        Dim view As GridView
        Dim FocusRowHandle As Integer

        Try
            If Me.IsDisposed Then Exit Sub
            If Me.GridUpdateInProgress Then Exit Sub

            Select Case ObjectType
                Case "AppUser"
                    Select Case Action
                        Case Torvovia.Interfaces.IObjectEvents.zalbeRexAction.RecordAdded, Torvovia.Interfaces.IObjectEvents.zalbeRexAction.RecordModified
                            ' An editable grid ignores adds and modifications, because its rows
                            ' already hold the edited values.
                            If Me.GridEditable Then Exit Sub
                            'Following will determine if the record is still current to the filter and whether we need to disgard or refresh column information
                            Me.CheckForChangesAndRefreshData(Values, "")
                        Case Torvovia.Interfaces.IObjectEvents.zalbeRexAction.RecordDeleted
                            view = Me.gvList 'For convenience
                            FocusRowHandle = view.FocusedRowHandle
                            'Following will remove the record from the view if fit current filter
                            Me.BaseRowRemoveById(Values, "")
                            ' For example, with 10 rows and focus on handle 9, deleting one leaves
                            ' 9 rows, so focus moves to handle 8.
                            If FocusRowHandle > view.RowCount - 1 Then FocusRowHandle = view.RowCount - 1 'Assume the change has been made in another window so focus on last row
                            view.SelectRow(FocusRowHandle)
                        Case Torvovia.Interfaces.IObjectEvents.zalbeRexAction.CacheCommit
                            ' A committed cache can hold many changes at once, so the whole list
                            ' is checked rather than single records.
                            Me.CheckForChangesAndRefreshData()
                    End Select
            End Select

        Catch ex As Exception
            mSysArgs.ShowErr(Me, Me.GetType().Name & " ." & System.Reflection.MethodBase.GetCurrentMethod().Name, ex)
        End Try
    End Sub

    Private Sub objObjectEvents_evtSendMessage(ByVal MessageId As Long, ByVal Message As Object) Handles objObjectEvents.evtSendMessage
    End Sub

#End Region

End Class
