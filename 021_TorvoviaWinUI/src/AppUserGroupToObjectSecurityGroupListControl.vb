' Lists the links between application user groups and object security groups in an editable grid,
' filtered by two combo boxes, and lets the user edit, delete, save and print those links. Init
' checks the business object and passes its system arguments to InitCommon, which wires the shared
' object events, fills the combos and can load data straight away. Each combo change or
' deleted-date change calls RefreshData, and the FetchGridArguments handler turns the current
' combo values into the fetch filter. Grid edits are checked by OnValidateGridRow and written by
' HandleGridSave inside an object-event cache that is committed on success and dropped on failure.
' Object-change events keep the grid in step with changes reported elsewhere, and send-message
' events whose id matches a stored id add any missing links for the selected group.
Option Explicit On
Option Strict On

Imports System.ComponentModel
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid

''' <summary>
''' App User Group To Object Security Group List Control
''' </summary>
<ToolboxItem(False)>
Public Class AppUserGroupToObjectSecurityGroupListControl
    Inherits BaseListControl

    ''' <summary>
    ''' Cached record behind the AppUserGroup property, created on first use and reopened whenever
    ''' its ID no longer matches the user group combo; set back to Nothing if opening fails.
    ''' </summary>
    Private mAppUserGroup As Core.AppUserGroup
    ''' <summary>
    ''' Cached record behind the ObjectSecurityGroup property, kept in step with the security group
    ''' combo in the same way as mAppUserGroup.
    ''' </summary>
    Private mObjectSecurityGroup As Core.ObjectSecurityGroup
    ''' <summary>
    ''' Id that marks an incoming send-message event as a list of object security group ids to link
    ''' to the selected user group; reset to 0 once handled, so the same id is acted on only once.
    ''' </summary>
    Private mSecurityGroupSelectMessageId As Long
    ''' <summary>
    ''' Id that marks an incoming send-message event as a list of user group ids to link to the
    ''' selected object security group; reset to 0 once handled.
    ''' </summary>
    Private mAppUserGroupSelectMessageId As Long

    ''' <summary>
    ''' Init
    ''' </summary>
    ''' <param name="businessObject">Business Object reference</param>
    Public Overloads Sub Init(ByVal businessObject As Core.AppUserGroupToObjectSecurityGroup)
        ' A missing business object is rejected at once, before any state on the control is
        ' changed.
        If businessObject Is Nothing Then
            Throw New ArgumentNullException("businessObject")
        End If

        ' SysArgs must be set because InitCommon reads the object events, the current user and the
        ' combo data through it.
        If businessObject.SysArgs Is Nothing Then
            Throw New NullReferenceException("SysArgs property of business object is not set")
        End If

        ' Set before InitCommon runs so its Nothing check finds this object and keeps it instead
        ' of creating a default one.
        Me.BusinessObject = businessObject
        InitCommon(businessObject.SysArgs)
    End Sub
    ''' <summary>
    ''' Init
    ''' </summary>
    ''' <param name="sysArgs">System Arguments object reference</param>
    Protected Overrides Sub InitCommon(ByVal sysArgs As Interfaces.ISystemArguments)
        ' mSysArgs is stored first because LoadListControls, RefreshData and every error handler
        ' read it.
        mSysArgs = sysArgs
        Me.objObjectEvents = mSysArgs.ObjectEvents

        If BusinessObject Is Nothing Then 'Don't overwrite default business object
            Me.BusinessObject = New Core.AppUserGroupToObjectSecurityGroup(sysArgs)
        End If

        ' Enforced delete is allowed only when the current user is an Torvovia user.
        Me.AllowEnforcedDelete = sysArgs.CoreApp.CurrentAppUser.IsTorvoviaUser

        ' The combos are filled and set to 0 (select all) before any refresh, so the first fetch
        ' filter reads defined values.
        LoadListControls()

        ' With auto loading off, the grid stays empty until RefreshData is called by the host.
        If Me.EnableAutoDataLoading Then
            RefreshData()
        End If
    End Sub

#Region " Properties "
    ''' <summary>
    ''' Gets or sets the business object
    ''' </summary>
    ''' <value>BusinessObject Object</value>
    ''' <returns>BusinessObject Object</returns>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Shadows Property BusinessObject() As Core.AppUserGroupToObjectSecurityGroup
        Get
            ' Returns Nothing when DataObject is empty or holds another type, instead of throwing
            ' on the cast.
            If TypeOf MyBase.DataObject Is Core.AppUserGroupToObjectSecurityGroup Then
                Return CType(MyBase.DataObject, Core.AppUserGroupToObjectSecurityGroup)
            Else
                Return Nothing
            End If
        End Get
        Set(ByVal value As Core.AppUserGroupToObjectSecurityGroup)
            ' The map links business object field names to grid column captions; OnValidateGridRow
            ' uses it to find the column for each error, so an error on
            ' AppUserGroupToObjectSecurityGroupId lands on the column "ID". The map is reset first
            ' so mappings from an earlier object do not remain.
            MyBase.DataObject = value
            If Not value Is Nothing Then
                With value
                    .DataRowMapReset()
                    .DataRowMapAdd("AppUserGroupToObjectSecurityGroupId", "ID")
                    .DataRowMapAdd("ConcurTimeStamp", "Concur Time Stamp")
                End With
            End If
        End Set
    End Property
    ''' <summary>
    ''' Gets or sets Selected App User Group Id
    ''' </summary>
    ''' <value>Selected App User Group Id</value>
    ''' <returns>Selected App User Group Id</returns>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property AppUserGroupId() As Integer
        Get
            ' Zero means the select-all entry, since LoadListControls sets both combos to 0 after
            ' filling them.
            Return CInt(Me.CmbAppUserGroupId.EditValue)
        End Get
        Set(ByVal value As Integer)
            Me.CmbAppUserGroupId.EditValue = value
        End Set
    End Property
    ''' <summary>
    ''' Gets AppUserGroup object corresponding to selected App User Group Id
    ''' </summary>
    ''' <returns>AppUserGroup object</returns>
    Public ReadOnly Property AppUserGroup() As Core.AppUserGroup
        Get
            ' On first use a blank record is created with AddNew, giving a cached object that the
            ' ID comparison below can test.
            If mAppUserGroup Is Nothing Then
                mAppUserGroup = New Core.AppUserGroup(mSysArgs)
                mAppUserGroup.AddNew()
            End If

            With mAppUserGroup
                ' Example: combo value 12 and cached ID 0 opens record 12; switching the combo
                ' back to 0 replaces it with a blank AddNew record; an unchanged value reuses the
                ' cache without a fetch.
                If CInt(.ID) <> Me.AppUserGroupId Then
                    If Me.AppUserGroupId = 0 Then
                        .AddNew()
                    Else
                        Dim result As Interfaces.IMethodResult
                        result = .OpenRecord(Me.AppUserGroupId)
                        If result.Result <> Interfaces.IMethodResult.MethodResultStatus.Successful Then
                            ' The cache is cleared before throwing so the next access starts again
                            ' from a fresh object instead of a half-opened one.
                            mAppUserGroup = Nothing
                            Throw New ApplicationException("Unable to open AppUserGroup record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With

            Return mAppUserGroup
        End Get
    End Property
    ''' <summary>
    ''' Gets or sets Selected Object Security Group Id
    ''' </summary>
    ''' <value>Selected Object Security Group Id</value>
    ''' <returns>Selected Object Security Group Id</returns>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property ObjectSecurityGroupId() As Integer
        Get
            Return CInt(Me.CmbObjectSecurityGroupId.EditValue)
        End Get
        Set(ByVal value As Integer)
            Me.CmbObjectSecurityGroupId.EditValue = value
        End Set
    End Property
    ''' <summary>
    ''' Gets ObjectSecurityGroup object corresponding to selected Object Security Group Id
    ''' </summary>
    ''' <returns>ObjectSecurityGroup object</returns>
    Public ReadOnly Property ObjectSecurityGroup() As Core.ObjectSecurityGroup
        Get
            ' Same lazy create, compare and reopen steps as AppUserGroup, driven by the security
            ' group combo.
            If mObjectSecurityGroup Is Nothing Then
                mObjectSecurityGroup = New Core.ObjectSecurityGroup(mSysArgs)
                mObjectSecurityGroup.AddNew()
            End If

            With mObjectSecurityGroup
                If CInt(.ID) <> Me.ObjectSecurityGroupId Then
                    If Me.ObjectSecurityGroupId = 0 Then
                        .AddNew()
                    Else
                        Dim result As Interfaces.IMethodResult
                        result = .OpenRecord(Me.ObjectSecurityGroupId)
                        If result.Result <> Interfaces.IMethodResult.MethodResultStatus.Successful Then
                            mObjectSecurityGroup = Nothing
                            Throw New ApplicationException("Unable to open ObjectSecurityGroup record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With

            Return mObjectSecurityGroup
        End Get
    End Property

#End Region

#Region " Methods "
    ''' <summary>
    ''' Load List controls used to choose list option
    ''' </summary>
    Public Sub LoadListControls()
        ' Auto refresh is switched off while the combos are filled and reset, since each EditValue
        ' change would otherwise call RefreshData; the caller's setting is restored at the end.
        Dim autoRefresh As Boolean = Me.AutoRefreshOnFilterChanged
        Me.AutoRefreshOnFilterChanged = False
        ' Each combo is loaded with a select-all entry and the control's DeletedDate, then set to
        ' 0 so both filters start at select all.
        ControlLoadsModule.CmbAppUserGroupIdLoad(mSysArgs, Me.CmbAppUserGroupId, Interfaces.Constants.addItemIndex.SelectAll, Me.DeletedDate)
        Me.AppUserGroupId = 0
        ControlLoadsModule.CmbObjectSecurityGroupIdLoad(mSysArgs, Me.CmbObjectSecurityGroupId, Interfaces.Constants.addItemIndex.SelectAll, Me.DeletedDate)
        Me.ObjectSecurityGroupId = 0
        Me.AutoRefreshOnFilterChanged = autoRefresh
    End Sub
    ''' <summary>
    ''' Raised by the base class when it needs the fetch filter. A combo value of 0 adds no
    ''' condition, so user group 5 with security group 0 filters on AppUserGroupId = 5 only, and 0
    ''' with 0 fetches every link.
    ''' </summary>
    Private Sub AppUserGroupToObjectSecurityGroupListControl_FetchGridArguments(ByVal sender As Object, ByVal gridRefreshArgs As GridRefreshArguments) Handles Me.FetchGridArguments
        Dim filterArgs As New Core.AppUserGroupToObjectSecurityGroup.FilterArguments
        With filterArgs
            If CInt(Me.CmbAppUserGroupId.EditValue) <> 0 Then
                .AppUserGroupId("=") = AppUserGroupId
            End If

            If CInt(Me.CmbObjectSecurityGroupId.EditValue) <> 0 Then
                .ObjectSecurityGroupId("=") = ObjectSecurityGroupId
            End If
        End With
        gridRefreshArgs.FilterArgs = filterArgs
    End Sub
    ''' <summary>
    ''' Refreshes Grid
    ''' </summary>
    Public Overrides Sub RefreshData()
        ' HandleGridSave sets GridUpdateInProgress while it writes rows, so refreshes triggered
        ' during a save are ignored rather than reloading the grid's data part way through.
        If Me.GridUpdateInProgress Then Exit Sub

        Try
            If Not Me.GridView Is Nothing Then
                If Not Me.CustomLayoutLoaded Then
                    Me.GridView.Columns.Clear() 'Must clear columns or auto generate would add duplicate columns
                End If
            End If

            MyBase.RefreshData()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub
    ''' <summary>
    ''' Call to save data
    ''' </summary>
    ''' <returns></returns>
    Public Function SaveChanges() As Boolean
        ' Returns False when any row fails to open, validate or save, or the grid source cannot be
        ' saved.
        Return HandleGridSave()
    End Function
    ''' <summary>
    ''' Shows the edit form for the selected record or a new record
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Public Overrides Sub EditRecordShow(ByVal sender As Object, ByVal e As EditRecordShowArguments)
        ' Shows an edit form for a new link, or for an existing one chosen by key, reusing an edit
        ' form that already shows that record.
        Dim openedForm As Form
        Dim frm As AppUserGroupToObjectSecurityGroupEdit
        Dim id As Integer

        Try
            ' The current filter values become defaults for a new record, so filtering on user
            ' group 5 prefills AppUserGroupId 5; select all passes 0.
            Dim DefaultValues As New List(Of DefaultValue)

            DefaultValues.Add(New DefaultValue("AppUserGroupId", Me.AppUserGroupId))
            DefaultValues.Add(New DefaultValue("ObjectSecurityGroupId", Me.ObjectSecurityGroupId))

            ' No key means a new record: id is still 0 here, so the form opens with only the
            ' default values.
            If e.KeyValues Is Nothing Then
                frm = New AppUserGroupToObjectSecurityGroupEdit(mSysArgs)
                frm.SourceGridView = Me.GridView
                frm.OpenForm(id, DefaultValues)
                frm.UIHasErrors()
            Else
                ' A key list from a multi-row selection opens only its first id.
                If TypeOf e.KeyValues Is IList Then
                    id = CInt(CType(e.KeyValues, IList).Item(0))
                Else
                    'Assume integer passed
                    id = CInt(e.KeyValues)
                End If

                ' Open forms are matched by form name and record id; a match is restored if
                ' minimized, shown and brought to front, so a record never gets a second edit form
                ' from here.
                For Each openedForm In System.Windows.Forms.Application.OpenForms
                    If openedForm.Name = "AppUserGroupToObjectSecurityGroupEdit" AndAlso Not openedForm.IsDisposed Then
                        frm = CType(openedForm, AppUserGroupToObjectSecurityGroupEdit)

                        If CInt(frm.Id) = id Then
                            With frm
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

                frm = New AppUserGroupToObjectSecurityGroupEdit(mSysArgs)
                frm.SourceGridView = Me.GridView
                frm.OpenForm(id, DefaultValues)
            End If
        Catch ex As Exception
            ' The error is reported with the type and method name so the source of the failure can
            ' be seen.
            mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)
        End Try
    End Sub
    ''' <summary>
    ''' Deletes the selected records after confirmation
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Public Overrides Sub DeleteRecordShow(ByVal sender As Object, ByVal e As DeleteRecordShowArguments)
        Dim result As Interfaces.IMethodResult
        Dim ids As List(Of Object)
        Dim title As String = "Delete App User Group To Object Security Group Record"

        ' A key list with no entries ends the delete with a message; a single key value is wrapped
        ' into a one-item list so the rest of the method handles one path.
        If TypeOf e.KeyValues Is IList Then
            ids = CType(e.KeyValues, List(Of Object))
            If ids.Count = 0 Then
                MessageBoxShow("No records have been selected", "Delete App User Group To Object Security Group record(s)", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
        Else
            ids = New List(Of Object)
            ids.Add(e.KeyValues)
        End If

        Dim permanentText As String = ""
        ' Permanent wording is used only under the same condition passed below as the last
        ' argument of DeleteRecordsByIds: enforced delete allowed and deleted records shown.
        If Me.AllowEnforcedDelete AndAlso Not Me.HideDeleted Then
            permanentText = "Do you want to PERMANTLY "
        End If

        ' No is the default button, so pressing Enter does not delete.
        If MessageBoxShow(permanentText & "Delete the " & ids.Count.ToString & " selected App User Group To Object Security Group record(s)?", "Delete App User Group To Object Security Group Records", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.No Then
            Exit Sub
        End If

        ' Every id is checked before anything is deleted. A warning with an error message, a
        ' declined warning or any other failing status ends the method with nothing deleted. Ids
        ' whose record no longer exists skip the check but stay in the list passed to the delete
        ' call.
        For Each id As Object In ids
            If Me.BusinessObject.RecordExists(id) Then
                result = Me.BusinessObject.DeleteRecordOK(id)
                Select Case result.Result
                    Case Interfaces.IMethodResult.MethodResultStatus.Successful
                        'OK...
                    Case Interfaces.IMethodResult.MethodResultStatus.Warning
                        If Len(result.ErrorMessage) > 0 Then
                            MessageBoxShow(result.ErrorMessage, title, MessageBoxButtons.OK, MessageBoxIcon.Information)
                            Exit Sub
                        End If
                        If MessageBoxShow("Warning: " & vbCrLf & result.WarningMessage & vbCrLf & "Continue ?", "Remove App User Group To Object Security Group Record", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
                            Exit Sub
                        End If
                    Case Else
                        mSysArgs.ShowErr(Me, result)
                        Exit Sub
                End Select
            End If
        Next

        Try
            ' Events raised during the delete are held in the cache and committed only after the
            ' delete succeeds; every failure path drops them.
            Me.objObjectEvents.CacheStart()

            result = Me.BusinessObject.DeleteRecordsByIds(ids.ToArray, False, True, Me.AllowEnforcedDelete And Not Me.HideDeleted)
            If result.Result <> Interfaces.IMethodResult.MethodResultStatus.Successful Then
                Me.objObjectEvents.CacheDrop()
                mSysArgs.ShowErr(Me, result)
                Exit Sub
            End If

            ' The deletion is reported through the shared object events with the type name and the
            ' full id list.
            mSysArgs.ObjectEvents.ObjectChanged(Me.BusinessObject.GetType.Name, Interfaces.IObjectEvents.zalbeRexAction.Delete, ids)
            System.Threading.Thread.Sleep(1000)
            Me.objObjectEvents.CacheCommit()

            ' When deleted records are hidden, DeletedDate is moved to the server's current date
            ' rather than the local clock.
            If Me.UsesDeletedDate And Me.HideDeleted Then
                Me.DeletedDate = mSysArgs.GetServerDate()
            End If
        Catch ex As Exception
            Me.objObjectEvents.CacheDrop()
            mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)
        End Try
    End Sub
    ''' <summary>
    ''' Business rules that report error on save
    ''' </summary>
    Public Overrides Sub OnValidateGridRow(ByVal view As GridView, ByVal row As System.Data.DataRow, ByVal e As ValidateRowEventArgs)
        Try
            ' The database uniqueness test is skipped here; duplicates are instead looked for in
            ' the grid's own data by FetchListTestUnique below.
            Me.BusinessObject.SkipDbUniquesness = True

            ' Marks left by an earlier check are cleared first so fixed fields no longer show
            ' errors.
            view.ClearColumnErrors()
            row.ClearErrors()

            ' The row is loaded into the business object first, because ValidateRecord checks the
            ' object's current values.
            Dim result As Interfaces.IMethodResult = Me.BusinessObject.OpenDataRow(row)
            If result.Result <> Interfaces.IMethodResult.MethodResultStatus.Successful Then
                e.Valid = False
                e.ErrorText = result.ErrorMessage
                Exit Sub
            End If

            Dim col As List(Of Interfaces.IValidateRecordResult) = Me.BusinessObject.ValidateRecord()

            ' A duplicate link in the grid data is reported under the id field, which the data row
            ' map turns into the column "ID".
            If Not Me.BusinessObject.FetchListTestUnique(CType(Me.GridDatasource, DataTable), row) Then
                col.Add(New Core.ValidateRecordResult("AppUserGroupToObjectSecurityGroupId", "Record already exists."))
            End If

            If col.Count > 0 Then
                e.Valid = False
                Dim strErrorMessage As String = ""
                Dim colName As String

                ' An error on a visible column is shown on that cell as a warning; one on a hidden
                ' or unmapped column goes into the row text. Example: with the ID column hidden
                ' its VisibleIndex is below 0, so "Record already exists." appears in the row
                ' error text rather than on a cell.
                For Each issue As Core.ValidateRecordResult In col
                    colName = Me.BusinessObject.GetDataRowMapFieldName(issue.FieldName)

                    If Not view.Columns(colName) Is Nothing Then
                        If view.Columns(colName).VisibleIndex < 0 Then
                            strErrorMessage &= issue.ErrorMessage & vbNewLine
                        Else
                            view.SetColumnError(view.Columns(colName), issue.ErrorMessage, DevExpress.XtraEditors.DXErrorProvider.ErrorType.Warning)
                        End If
                    Else
                        strErrorMessage &= issue.ErrorMessage & vbNewLine
                    End If
                Next

                e.ErrorText = strErrorMessage
                row.RowError = strErrorMessage
            Else
                e.ErrorText = ""
                e.Valid = True
            End If
        Catch ex As Exception
            ' An exception makes the row invalid so it cannot be accepted or saved.
            e.Valid = False
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub
    ''' <summary>
    ''' Performs grid save
    ''' </summary>
    ''' <returns>True if successful</returns>
    Public Overrides Function HandleGridSave() As Boolean
        Dim result As Interfaces.IMethodResult
        Dim dt As DataTable = Nothing

        Try
            ' Blocks RefreshData until the Finally block clears the flag, on every exit path.
            Me.GridUpdateInProgress = True

            ' Only a DataTable or the table behind a DataView can be saved; any other source is
            ' refused with an error.
            Select Case Me.Grid.DataSource.GetType.Name
                Case "DataTable"
                    dt = CType(Me.Grid.DataSource, DataTable)
                Case "DataView"
                    dt = CType(Me.Grid.DataSource, DataView).Table
                Case Else
                    mSysArgs.ShowErr(Me, "Grid Datasource is not able to be saved! (non Datatable)")
                    Return False
            End Select

            ' An empty table saves nothing and returns True without opening the event cache.
            If (Not dt Is Nothing) AndAlso (dt.Rows.Count > 0) Then
                Me.objObjectEvents.CacheStart()

                ' Only added and modified rows are saved; deleted and unchanged rows are skipped.
                For Each gridRow As DataRow In dt.Rows
                    Select Case gridRow.RowState
                        Case DataRowState.Added, DataRowState.Modified
                            'OK...
                        Case DataRowState.Deleted
                            'Skip
                            Continue For
                        Case Else
                            'Skip
                            Continue For
                    End Select

                    ' Each row is opened, checked with the same rules as interactive editing, then
                    ' saved. A failure drops the cache and returns False, but rows saved earlier
                    ' in the loop stay written and accepted.
                    result = Me.BusinessObject.OpenDataRow(gridRow)

                    If result.Result <> Interfaces.IMethodResult.MethodResultStatus.Successful Then
                        Me.objObjectEvents.CacheDrop()
                        mSysArgs.ShowErr(Me, result)
                        Return False
                    End If

                    Dim valIt As New DevExpress.XtraGrid.Views.Base.ValidateRowEventArgs(0, gridRow)

                    Call OnValidateGridRow(Me.gvList, gridRow, valIt)
                    If Not valIt.Valid Then
                        Me.objObjectEvents.CacheDrop()
                        If Len(valIt.ErrorText) > 0 Then
                            mSysArgs.ShowErr(Me, valIt.ErrorText)
                        End If
                        Return False
                    End If

                    result = Me.BusinessObject.SaveRecord()
                    Select Case result.Result
                        Case Interfaces.IMethodResult.MethodResultStatus.Successful
                            'SaveRecord ok
                            If Not gridRow.Item(0).Equals(Me.BusinessObject.ID) Then
                                gridRow.Item(0) = Me.BusinessObject.ID
                            End If
                            If Not gridRow.Item("Concur Time Stamp").Equals(Me.BusinessObject.ConcurTimeStamp) Then
                                gridRow.Item("Concur Time Stamp") = Me.BusinessObject.ConcurTimeStamp
                            End If

                            gridRow.AcceptChanges()
                        Case Else
                            Me.objObjectEvents.CacheDrop()
                            mSysArgs.ShowErr(Me, result)
                            Return False
                    End Select
                Next

                ' Accepts any changes still pending in the table once every added or modified row
                ' has been saved.
                dt.AcceptChanges()

                ' Commits the cached object events only after all rows were saved.
                Me.objObjectEvents.CacheObjectTypeCommit()
            End If

            Return True
        Catch ex As Exception
            Me.objObjectEvents.CacheDrop()
            mSysArgs.ShowErr(Me, ex)
        Finally
            Me.GridUpdateInProgress = False
        End Try

        ' Reached only after an exception, which has already been reported.
        Return False
    End Function

#End Region

#Region " Overrides "

    ''' <summary>
    ''' Builds the criteria text shown on the printed grid
    ''' </summary>
    Private Function GetReportCriteria() As String
        ' Example: combo texts "Sales" and "Reports" give "User Group=Sales;   Security
        ' Group=Reports;   ".
        Dim sbCriteria As String = ""

        sbCriteria &= "User Group=" & Trim(Me.CmbAppUserGroupId.Text) & ";   "
        sbCriteria &= "Security Group=" & Trim(Me.CmbObjectSecurityGroupId.Text) & ";   "

        Return sbCriteria
    End Function
    ''' <summary>
    ''' Basic Print
    ''' </summary>
    ''' <param name="previewFirst"></param>
    Public Overrides Sub PrintGrid(ByVal previewFirst As Boolean)
        Dim pa As New BeforeGridPrintEventArguments

        Try
            pa.Title = "App User Group To Object Security Group List"
            pa.SubTitle = ""
            pa.Criteria = GetReportCriteria()
            pa.UserName = mSysArgs.AppUserName
            pa.FooterText = ""
            ' Landscape is chosen when the view has more than four columns, hidden columns
            ' included.
            pa.Landscape = Me.GridView.Columns.Count > 4
            MyBase.BasePrintGrid(previewFirst, pa)
        Catch ex As Exception
            mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)
        End Try
    End Sub
    ''' <summary>
    ''' Handles the request to reactivate items previously marked for deletion
    ''' </summary>
    ''' <param name="value"></param>
    Private Sub AppUserGroupToObjectSecurityGroupListControl_ReactivateDeleted(ByVal value As Object) Handles Me.ReactivateDeleted
        Dim AppUserGroupToObjectSecurityGroupId As Object
        Dim coll As List(Of Object)
        Dim boTemp As Core.AppUserGroupToObjectSecurityGroup

        Try
            boTemp = Me.BusinessObject

            If TypeOf value Is IList Then
                coll = CType(value, List(Of Object))
                For Each AppUserGroupToObjectSecurityGroupId In coll
                Next
            End If

        Catch ex As Exception
            mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)
        End Try
    End Sub
    ''' <summary>
    ''' Refreshes data when the deleted date changes
    ''' </summary>
    ''' <param name="value"></param>
    Private Sub AppUserGroupToObjectSecurityGroupListControl_DeletedDateChanged(ByVal value As Date) Handles MyBase.DeletedDateChanged
        ' Like the combo handlers, a deleted-date change reloads the grid only while auto refresh
        ' is on.
        Try
            If Me.AutoRefreshOnFilterChanged = True Then
                RefreshData()
            End If
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub
#End Region

#Region " Control Events "

    ''' <summary>
    ''' A filter change reloads at once only while auto refresh is on; LoadListControls turns it off
    ''' while it fills the combos.
    ''' </summary>
    Private Sub CmbAppUserGroupId_EditValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CmbAppUserGroupId.EditValueChanged
        Try
            If Me.AutoRefreshOnFilterChanged = True Then
                RefreshData()
            End If
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub
    ''' <summary>
    ''' Same rule as the user group combo, for the security group filter.
    ''' </summary>
    Private Sub CmbObjectSecurityGroupId_EditValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CmbObjectSecurityGroupId.EditValueChanged
        Try
            If Me.AutoRefreshOnFilterChanged = True Then
                RefreshData()
            End If
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

#End Region

#Region " Private Methods "

    Private Sub CmbAppUserGroupIdLoad()
        ControlLoadsModule.CmbAppUserIdLoad(mSysArgs, Me.CmbAppUserGroupId, Interfaces.Constants.addItemIndex.SelectAll, Now)
    End Sub
#End Region

#Region " Override Methods "
    Private Sub EditRecordShowStage2(ByVal sender As Object, ByVal e As EditRecordShowArguments)
        Dim openedForm As Form
        Dim frm As AppUserGroupToObjectSecurityGroupEdit
        Dim id As Integer

        Try
            Dim DefaultValues As New List(Of DefaultValue)

            DefaultValues.Add(New DefaultValue("AppUserGroupId", Me.AppUserGroupId))
            DefaultValues.Add(New DefaultValue("ObjectSecurityGroupId", Me.ObjectSecurityGroupId))

            If e.KeyValues Is Nothing Then
                frm = New AppUserGroupToObjectSecurityGroupEdit(mSysArgs)
                frm.SourceGridView = Me.GridView
                frm.OpenForm(id, DefaultValues)
                frm.UIHasErrors()
            Else
                If TypeOf e.KeyValues Is IList Then
                    id = CInt(CType(e.KeyValues, IList).Item(0))
                Else
                    'Assume integer passed
                    id = CInt(e.KeyValues)
                End If

                For Each openedForm In System.Windows.Forms.Application.OpenForms
                    If openedForm.Name = "AppUserGroupToObjectSecurityGroupEdit" AndAlso Not openedForm.IsDisposed Then
                        frm = CType(openedForm, AppUserGroupToObjectSecurityGroupEdit)

                        If CInt(frm.Id) = id Then
                            With frm
                                .SourceGridView = Me.GridView
                                If .WindowState = FormWindowState.Minimized Then
                                    .WindowState = FormWindowState.Normal
                                End If
                                .BringToFront()
                            End With
                            Exit Sub
                        End If
                    End If
                Next

                frm = New AppUserGroupToObjectSecurityGroupEdit(mSysArgs)
                frm.SourceGridView = Me.GridView
                frm.OpenForm(id, DefaultValues)
            End If
        Catch ex As Exception
            mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)
        End Try
    End Sub
#End Region

#Region " Control Events "
    ''' <summary>
    ''' Create new business record as grid row.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub AppUserGroupToObjectSecurityGroupListControl_InitNewRow(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.InitNewRowEventArgs) Handles Me.InitNewRow
        ' A new grid row gets its starting values from the business object; the sender is the grid
        ' view that holds the row.
        Try
            With CType(sender, ColumnView)
                Me.BusinessObject.InitDataRow(.GetDataRow(e.RowHandle))
            End With
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub
    ''' <summary>
    ''' AfterRefreshData
    ''' </summary>
    Private Sub AppUserGroupToObjectSecurityGroupListControl_AfterRefreshData(ByVal sender As Object) Handles Me.AfterRefreshData
        ' Shapes the columns after each load: keys and the time stamp are hidden, and a group name
        ' column is shown only when its filter is select all, since a set filter gives every row
        ' the same group. Example: user group 5 selected hides "User Group".
        If Me.gvList Is Nothing Then Exit Sub

        Try
            With Me.gvList
                .BeginUpdate()

                .Columns(0).Visible = False
                .Columns("AppUserGroupId").Visible = False 'User Group
                .Columns("User Group").Visible = (Me.AppUserGroupId = 0)
                .Columns("ObjectSecurityGroupId").Visible = False 'Security Group
                .Columns("Security Group").Visible = (Me.ObjectSecurityGroupId = 0)
                .Columns("Concur Time Stamp").Visible = False

                ' Visible indexes are reset after the visibility changes so they match the new
                ' column set.
                Me.VisibleColumnIndexesReset()

                ' If the focused column was just hidden, focus moves to the first visible column.
                If Not (.FocusedColumn Is Nothing) AndAlso .FocusedColumn.VisibleIndex < 0 Then
                    .FocusedColumn = .GetVisibleColumn(0)
                End If

                UIHelper.XtraGridViewSetAllGridColumnAlignsByDataType(Me.GridView)
                .OptionsView.ColumnAutoWidth = False
                .BestFitColumns()
                .EndUpdate()
            End With
        Catch ex As Exception
            mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)
        End Try
    End Sub
#End Region

#Region " ObjectEvents "
    ''' <summary>
    ''' Only changes to this link type are handled. Save and Add pass the changed values for a
    ''' selective refresh; MultiSave refreshes without values.
    ''' </summary>
    Private Sub objObjectEvents_evtObjectChanged(ByVal ObjectType As String, ByVal Action As Interfaces.IObjectEvents.zalbeRexAction, ByVal Values As Object) Handles objObjectEvents.evtObjectChanged
        Try
            Select Case ObjectType
                Case "AppUserGroupToObjectSecurityGroup"
                    'AppUserGroupToObjectSecurityGroup records are changed
                    Select Case Action
                        Case Interfaces.IObjectEvents.zalbeRexAction.Save, Interfaces.IObjectEvents.zalbeRexAction.Add
                            CheckForChangesAndRefreshData(Values)
                        Case Interfaces.IObjectEvents.zalbeRexAction.Delete
                            With Me.gvList
                                ' After removing the deleted rows the selection is kept in range:
                                ' focused row 9 of 10 with two rows removed leaves RowCount 8, so
                                ' row 7 is selected.
                                Dim currentRow As Integer = .FocusedRowHandle
                                BaseRowRemoveById(Values)
                                If currentRow > .RowCount - 1 Then
                                    currentRow = .RowCount - 1
                                End If
                                .SelectRow(currentRow)
                            End With
                        Case Interfaces.IObjectEvents.zalbeRexAction.MultiSave
                            CheckForChangesAndRefreshData()
                    End Select
            End Select
        Catch ex As Exception
            mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)
        End Try
    End Sub
    ''' <summary>
    ''' Handles message event
    ''' </summary>
    ''' <param name="MessageId"></param>
    ''' <param name="Message"></param>
    Private Sub objObjectEvents_evtSendMessage(ByVal MessageId As Long, ByVal Message As Object) Handles objObjectEvents.evtSendMessage
        ' Each block runs only when the message id equals its stored id, which is then reset to 0.
        ' The message is a list of ids or a single id.
        Try
            Dim result As Interfaces.IMethodResult
            Dim ids As New List(Of Integer)

            If MessageId = mSecurityGroupSelectMessageId Then
                mSecurityGroupSelectMessageId = 0

                If TypeOf Message Is IList Then
                    Dim tmp As Integer
                    For Each tmp In CType(Message, IList)
                        ids.Add(tmp)
                    Next
                Else
                    ids.Add(CInt(Message))
                End If

                Dim resultEntity As New Core.AppUserGroupToObjectSecurityGroup(mSysArgs)

                'Add Selected Security Groups to User Group
                Dim iAppUserGroupId As Integer = Me.AppUserGroupId

                ' With no user group selected there is nothing to link to, so the message is
                ' dropped.
                If iAppUserGroupId = 0 Then
                    Exit Sub
                End If

                ' Only missing links are created: with user group 5 and message ids 3 and 7, where
                ' the 5-3 link already exists, only 5-7 is added. A save failure throws and is
                ' reported by the handler below; any other lookup failure stops the loop.
                With resultEntity
                    Dim iAppUserToObjectSecurityGroupId As Integer
                    For Each iAppUserToObjectSecurityGroupId In ids
                        'Link security group to user group
                        result = .OpenRecordByAppUserGroupIdObjectSecurityGroupId(iAppUserGroupId, iAppUserToObjectSecurityGroupId)
                        Select Case result.Result
                            Case Interfaces.IMethodResult.MethodResultStatus.Successful
                                'object security group exists so do nothing
                            Case Interfaces.IMethodResult.MethodResultStatus.NoRecord
                                'object security group doesn't exists so add it
                                .AddNew() 'fields initialised here
                                .AppUserGroupId = iAppUserGroupId
                                .ObjectSecurityGroupId = iAppUserToObjectSecurityGroupId

                                result = .SaveRecord

                                If result.Result <> Interfaces.IMethodResult.MethodResultStatus.Successful Then
                                    Throw New ApplicationException("Unable to add user to user group. " & result.ErrorMessage)
                                End If
                            Case Else
                                mSysArgs.ShowErr(Me, result)
                                Exit Sub
                        End Select
                    Next
                End With
            End If

            If MessageId = mAppUserGroupSelectMessageId Then
                mAppUserGroupSelectMessageId = 0

                If TypeOf Message Is IList Then
                    Dim tmp As Integer
                    For Each tmp In CType(Message, IList)
                        ids.Add(tmp)
                    Next
                Else
                    ids.Add(CInt(Message))
                End If

                Dim resultEntity As New Core.AppUserGroupToObjectSecurityGroup(mSysArgs)

                'Add Selected User Groups to Object Security Group
                Dim iObjectUserGroupId As Integer = Me.ObjectSecurityGroupId

                ' With no security group selected there is nothing to link to, so the message is
                ' dropped.
                If iObjectUserGroupId = 0 Then
                    Exit Sub
                End If

                ' Mirror of the block above: each user group id in the message is linked to the
                ' selected security group when that link is not found.
                With resultEntity
                    Dim iAppUserId As Integer
                    For Each iAppUserId In ids
                        'Link user group to security group
                        result = .OpenRecordByAppUserGroupIdObjectSecurityGroupId(iAppUserId, iObjectUserGroupId)
                        Select Case result.Result
                            Case Interfaces.IMethodResult.MethodResultStatus.Successful
                                'user group exists so do nothing
                            Case Interfaces.IMethodResult.MethodResultStatus.NoRecord
                                'user group doesn't exists so add it
                                .AddNew() 'fields initialised here
                                .AppUserGroupId = iAppUserId
                                .ObjectSecurityGroupId = iObjectUserGroupId

                                result = .SaveRecord

                                If result.Result <> Interfaces.IMethodResult.MethodResultStatus.Successful Then
                                    Throw New ApplicationException("Unable to add user to user group (save err): " & result.ErrorMessage)
                                End If
                            Case Else
                                mSysArgs.ShowErr(Me, result)
                                Exit Sub
                        End Select
                    Next
                End With
            End If
        Catch ex As Exception
            mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)
        End Try
    End Sub

#End Region

End Class
