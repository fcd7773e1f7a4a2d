' Lists audit records in a grid filtered by audit action, event date range and application user,
' and lets the user save, delete or print them. Init or InitCommon links the Audit business object
' to the shared system arguments, fills the two lookup combos, applies a default date range and
' may load data at once. Each refresh takes its filters from FetchGridArguments, and
' AfterRefreshData then rebuilds the columns unless a custom layout is loaded. Saves and deletes
' go through the Audit object inside an objObjectEvents cache. While a save runs,
' GridUpdateInProgress makes RefreshData and the change-notice handler exit early.
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraEditors

Public Class AuditListControl

    ''' <summary>
    ''' Cached instance behind the AuditAction property; it is set back to Nothing when opening a
    ''' record fails.
    ''' </summary>
    Private _auditAction As AuditAction
    ''' <summary>
    ''' Cached instance behind the AppUser property, with the same reset-on-failure rule as
    ''' _auditAction.
    ''' </summary>
    Private _appUser As AppUser

    Public Sub New()

        InitializeComponent()
    End Sub
    ''' <summary>
    ''' Entry point for a caller that already holds an Audit. It rejects a missing object or one
    ''' without SysArgs, and stores the object before InitCommon so that InitCommon reuses it
    ''' instead of creating a fresh Audit.
    ''' </summary>
    Public Overloads Sub Init(ByVal businessObject As Audit)

        If businessObject Is Nothing Then
            Throw New ArgumentNullException("businessObject")
        End If

        If businessObject.SysArgs Is Nothing Then
            Throw New ArgumentNullException("SysArgs property of business object is not set")
        End If

        Me.BusinessObject = businessObject

        Call Me.InitCommon(businessObject.SysArgs)
    End Sub
    ''' <summary>
    ''' The steps run in this order because each needs the one before: mSysArgs must be set before
    ''' the Audit and the combo loads use it, and the combos and date range must be filled before
    ''' any automatic refresh reads them as filters.
    ''' </summary>
    Protected Overrides Sub InitCommon(sysArgs As Interfaces.ISystemArguments)

        mSysArgs = sysArgs
        If Me.BusinessObject Is Nothing Then
            Me.BusinessObject = New Audit(sysArgs)
        End If

        ' Enforced delete depends on the current user's IsTorvoviaUser flag. It decides the delete
        ' prompt and the enforce argument of DeleteRecordsByIds.
        Me.AllowEnforcedDelete = sysArgs.CoreApp.CurrentAppUser.IsTorvoviaUser

        ReportDataFactory.InitHandler()

        Call Me.LoadListControls()

        ' Sets the picker's default dynamic range by key; FetchGridArguments later filters on
        ' whatever From and To values the picker then holds.
        Me.rsDtrEventDate.DynamicRangeSelectedValue = "Core.DateRange.Last7Days"

        ' Without EnableAutoDataLoading the grid stays empty until the host calls RefreshData.
        If EnableAutoDataLoading Then
            Call Me.RefreshData()
        End If

    End Sub

    ''' <summary>
    ''' Shadows the base property with a typed view of DataObject; the getter returns Nothing
    ''' whenever DataObject holds anything but an Audit, including Nothing.
    ''' </summary>
    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Shadows Property BusinessObject As Audit
        Get
            If TypeOf Me.DataObject Is Audit Then
                Return CType(Me.DataObject, Audit)
            Else
                Return Nothing
            End If
        End Get
        Set(value As Audit)
            Me.DataObject = value

            ' Each assignment rebuilds the field-to-column map from scratch, so business field
            ' AuditId shows as grid column "ID" and ConcurTimeStamp as "Concur Time Stamp";
            ' OnValidateGridRow uses this map to place validation errors on columns.
            If Not value Is Nothing Then
                With value
                    .DataRowMapReset()
                    .DataRowMapAdd("AuditId", "ID")
                    .DataRowMapAdd("ConcurTimeStamp", "Concur Time Stamp")
                End With
            End If
        End Set
    End Property

    ''' <summary>
    ''' Filter value read from the action combo. CInt of an empty EditValue gives 0, so both an
    ''' unset combo and the 0 entry map to Nothing, meaning no action filter; an EditValue of 12
    ''' returns 12.
    ''' </summary>
    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Property AuditActionId As Integer?
        Get
            If CInt(CmbAuditActionId.EditValue) = 0 Then
                Return Nothing
            Else
                Return CInt(CmbAuditActionId.EditValue)
            End If
        End Get
        Set(value As Integer?)
            CmbAuditActionId.EditValue = value
        End Set
    End Property
    ''' <summary>
    ''' Lazily creates one AuditAction and keeps it in step with the combo. If its ID already equals
    ''' the selected id it is returned as is; with no id selected it is reset with AddNew; otherwise
    ''' the selected record is opened. Example: with cached ID 5 and combo 5 the cached object comes
    ''' back unchanged, and switching the combo to 7 opens record 7 on the same instance.
    ''' </summary>
    Public ReadOnly Property AuditAction As AuditAction
        Get
            If _auditAction Is Nothing Then
                _auditAction = New AuditAction(mSysArgs)
                _auditAction.AddNew()
            End If

            With _auditAction
                If (.ID IsNot Nothing) AndAlso (Me.AuditActionId IsNot Nothing) AndAlso CInt(.ID) = Me.AuditActionId.Value Then
                    ' Nothing to do
                ElseIf Me.AuditActionId.GetValueOrDefault() = 0 Then
                    .AddNew()
                Else
                    Dim result = .OpenRecord(Me.AuditActionId)
                    If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                        ' Clearing the cache before throwing means the next read builds a new
                        ' instance instead of returning one left from a failed open.
                        _auditAction = Nothing
                        Throw New ApplicationException("Unable to open " + .ClassNameAsWords + " record. " + result.ErrorMessage)
                    End If
                End If
            End With

            Return _auditAction
        End Get
    End Property

    ''' <summary>
    ''' Fills the action combo through ControlLoadsModule, passing this control's DeletedDate; it
    ''' runs again whenever an AuditAction change notice arrives.
    ''' </summary>
    Private Sub AuditActionIdControlLoad()

        Call ControlLoadsModule.CmbAuditActionIdLoad(mSysArgs, Me.CmbAuditActionId, Torvovia.Interfaces.Constants.addItemIndex.Second, Me.DeletedDate)
    End Sub

    ''' <summary>
    ''' FromEventDate and ToEventDate read and write the range picker directly, so setting them in
    ''' code also changes the filter shown on screen.
    ''' </summary>
    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Property FromEventDate As Date
        Get
            Return Me.rsDtrEventDate.FromValue
        End Get
        Set(value As Date)
            Me.rsDtrEventDate.FromValue = value
        End Set
    End Property

    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Property ToEventDate As Date
        Get
            Return Me.rsDtrEventDate.ToValue
        End Get
        Set(value As Date)
            Me.rsDtrEventDate.ToValue = value
        End Set
    End Property

    ''' <summary>
    ''' Works like AuditActionId: an empty combo and the 0 entry both read as Nothing, meaning no
    ''' user filter.
    ''' </summary>
    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Property AppUserId As Integer?
        Get
            If CInt(CmbAppUserId.EditValue) = 0 Then
                Return Nothing
            Else
                Return CInt(CmbAppUserId.EditValue)
            End If
        End Get
        Set(value As Integer?)
            CmbAppUserId.EditValue = value
        End Set
    End Property
    ''' <summary>
    ''' Same caching and reopening rules as AuditAction, driven by the user combo instead.
    ''' </summary>
    Public ReadOnly Property AppUser As AppUser
        Get
            If _appUser Is Nothing Then
                _appUser = New AppUser(mSysArgs)
                _appUser.AddNew()
            End If

            With _appUser
                If (.ID IsNot Nothing) AndAlso (Me.AppUserId IsNot Nothing) AndAlso CInt(.ID) = Me.AppUserId.Value Then
                    ' Nothing to do
                ElseIf Me.AppUserId.GetValueOrDefault() = 0 Then
                    .AddNew()
                Else
                    Dim result = .OpenRecord(Me.AppUserId)
                    If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                        _appUser = Nothing
                        Throw New ApplicationException("Unable to open " + .ClassNameAsWords + " record. " + result.ErrorMessage)
                    End If
                End If
            End With

            Return _appUser
        End Get
    End Property

    ''' <summary>
    ''' Runs at load and again whenever an AppUser change notice arrives.
    ''' </summary>
    Private Sub AppUserIdControlLoad()

        Call ControlLoadsModule.CmbAppUserIdLoad(mSysArgs, Me.CmbAppUserId, Torvovia.Interfaces.Constants.addItemIndex.Second, Me.DeletedDate)
    End Sub

    ''' <summary>
    ''' Automatic refresh is switched off while both combos are refilled and reset, so their
    ''' EditValueChanged handlers do not start a refresh at each step. The previous setting is then
    ''' restored, whether it was on or off.
    ''' </summary>
    Public Sub LoadListControls()

        Dim currentAutoRefreshOnFilterChanged = Me.AutoRefreshOnFilterChanged
        Me.AutoRefreshOnFilterChanged = False

        Call Me.AuditActionIdControlLoad()
        ' Setting 0 makes the getter report Nothing, so both filters start cleared.
        Me.AuditActionId = 0
        Call Me.AppUserIdControlLoad()
        Me.AppUserId = 0

        Me.AutoRefreshOnFilterChanged = currentAutoRefreshOnFilterChanged
    End Sub

    ''' <summary>
    ''' Builds the filter arguments the base grid uses for each fetch. A filter is added only when
    ''' its value is set, so with every filter cleared the fetch is unfiltered.
    ''' </summary>
    Private Sub AuditListControl_FetchGridArguments(ByVal sender As Object, ByVal gridRefreshArgs As GridRefreshArguments) Handles MyBase.FetchGridArguments

        Dim fltrArgs As New Audit.FilterArguments

        With fltrArgs

            ' The Nothing test comes first because comparing Nothing with 0 yields Nothing rather
            ' than True or False.
            If Me.AuditActionId IsNot Nothing Then
                If Me.AuditActionId <> 0 Then
                    .AuditActionId("=") = Me.AuditActionId
                End If
            End If

            ' The date range is applied only when the start differs from EmptyDateValue; the end
            ' date is passed as read, with no check of its own.
            If Me.FromEventDate <> Torvovia.Interfaces.Constants.EmptyDateValue Then
                .EventDateRangeSet(Me.FromEventDate, Me.ToEventDate)
            End If

            If Me.AppUserId IsNot Nothing Then
                If Me.AppUserId <> 0 Then
                    .AppUserId("=") = Me.AppUserId
                End If
            End If

        End With

        gridRefreshArgs.FilterArgs = fltrArgs

    End Sub

    ''' <summary>
    ''' Returns at once while HandleGridSave is writing rows back, so the grid source is not
    ''' replaced in the middle of a save.
    ''' </summary>
    Public Overrides Sub RefreshData()

        If Me.GridUpdateInProgress = True Then
            Exit Sub
        End If

        Try
            If Me.GridView IsNot Nothing Then
                ' Without a saved layout the columns are cleared so AfterRefreshData can rebuild
                ' them from the new data; with one, the user's columns are kept.
                If Me.CustomLayoutLoaded = False Then
                    Me.GridView.Columns.Clear()
                End If
            End If

            MyBase.RefreshData()
        Catch ex As Exception
            Me.mSysArgs.ShowErr(Me, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Returns True only when every added or modified row passed validation and was saved.
    ''' </summary>
    Public Overloads Function SaveChanges() As Boolean

        Return Me.HandleGridSave()
    End Function
    ''' <summary>
    ''' Deletion runs in two passes. First, each selected id that still exists is checked with
    ''' DeleteRecordOK, so the user can stop on an error or warning. Then all ids are deleted in one
    ''' DeleteRecordsByIds call inside an event cache.
    ''' </summary>
    Public Overrides Sub DeleteRecordShow(ByVal sender As Object, ByVal e As DeleteRecordShowArguments)

        Dim title = "Delete Audit Record"
        Dim keyValues As List(Of Object)

        ' A single key arrives as a bare value and is wrapped in a list, so the loop always works
        ' on a list. For example, three ids give the prompt "Delete the 3 selected Audit
        ' record(s)?".
        If TypeOf e.KeyValues Is IList Then
            keyValues = e.KeyValues
        Else
            keyValues = New List(Of Object) From {e.KeyValues}
        End If

        If keyValues.Count = 0 Then
            XtraMessageBox.Show("No records have been selected", "Delete Audit record(s)", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If

        Dim msgPrefix As String = ""
        ' The "PERMANENTLY" wording appears only when enforced delete is allowed and deleted rows
        ' are shown. That is the same condition passed as the last argument of DeleteRecordsByIds
        ' below.
        If Me.AllowEnforcedDelete Then
            If Me.HideDeleted = False Then
                msgPrefix = "Do you want to PERMANENTLY "
            End If
        End If
        ' Button2 (No) is the default, so pressing Enter cancels.
        If XtraMessageBox.Show(msgPrefix + "Delete the " + keyValues.Count.ToString + " selected Audit record(s)?", "Delete Audit Records", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then
            Exit Sub
        End If

        Dim result As IMethodResult

        For Each id In keyValues
            ' Ids that no longer exist skip this check but are still passed to the batch delete.
            If BusinessObject.RecordExists(id) Then
                result = BusinessObject.DeleteRecordOK(id)
                Select Case result.Result

                    Case Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success
                    ' A failure with an error message ends the whole delete. A failure with only a
                    ' warning asks the user, and on Yes the loop moves on to the next id.
                    Case Torvovia.Interfaces.IMethodResult.MethodResultStatus.Failed
                        If Len(result.ErrorMessage) > 0 Then
                            XtraMessageBox.Show(result.ErrorMessage, title, MessageBoxButtons.OK, MessageBoxIcon.Information)
                            Exit Sub
                        End If
                        If XtraMessageBox.Show("Warning: " + vbNewLine + result.WarningMessage + vbNewLine + "Continue ?",
                                   "Remove Audit Record", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                            Exit Sub
                        End If

                        ' Ok to continue

                    Case Else
                        mSysArgs.ShowErr(Me, result)
                        Exit Sub
                End Select
            End If
        Next

        Try
            ' Events raised during the delete are held in the cache. They are dropped if the
            ' delete fails or throws, and committed only after the ObjectChanged notice for the
            ' deleted ids.
            objObjectEvents.CacheStart()
            result = BusinessObject.DeleteRecordsByIds(keyValues.ToArray, False, True, (Me.AllowEnforcedDelete AndAlso (Not Me.HideDeleted)))
            If result.Result <> Interfaces.IMethodResult.MethodResultStatus.Success Then
                objObjectEvents.CacheDrop()
                mSysArgs.ShowErr(Me, result)
                Exit Sub
            End If
            mSysArgs.ObjectEvents.ObjectChanged(BusinessObject.GetType.Name, Interfaces.IObjectEvents.zalbeRexAction.objectDeleted, keyValues)
            ' The thread waits one second between raising the change notice and committing the
            ' cache.
            Threading.Thread.Sleep(1000)
            objObjectEvents.CacheCommit()

            ' When the control hides deleted records by date, DeletedDate moves to the server's
            ' current time after the delete.
            If Me.UsesDeletedDate Then
                If Me.HideDeleted Then
                    Me.DeletedDate = mSysArgs.GetServerDate
                End If
            End If

        Catch ex As Exception
            objObjectEvents.CacheDrop()
            mSysArgs.ShowErr(Me, Me.GetType.Name + " ." + System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Prepares a row added in the grid. The business object fills its defaults, a parent key
    ''' column gets -1, and the current action and user filter values are copied into the row.
    ''' </summary>
    Private Sub AuditListControl_InitNewRow(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.InitNewRowEventArgs) Handles MyBase.InitNewRow

        Try
            Dim datarow = CType(sender, ColumnView).GetDataRow(e.RowHandle)

            Me.BusinessObject.InitDataRow(datarow)

            If Len(Me.ParentKeyColumnName) > 0 Then
                datarow(Me.ParentKeyColumnName) = -1
            End If

            ' When a filter is Nothing, the comparison with 0 gives Nothing, which If treats as
            ' False, so the column keeps the value InitDataRow gave it.
            If Me.AuditActionId <> 0 Then datarow("AuditActionId") = Me.AuditActionId
            If Me.AppUserId <> 0 Then datarow("AppUserId") = Me.AppUserId


        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Validates one grid row by loading it into the shared business object, which replaces
    ''' whatever record that object held. Both the grid and HandleGridSave call it.
    ''' </summary>
    Public Overrides Sub OnValidateGridRow(ByVal view As DevExpress.XtraGrid.Views.Grid.GridView, ByVal row As DataRow, ByVal e As DevExpress.XtraGrid.Views.Base.ValidateRowEventArgs)

        Dim result As IMethodResult
        Dim validateResultList As List(Of IValidateRecordResult)
        Dim columnName As String
        Dim errorText As System.Text.StringBuilder

        Try
            ' The flag is set before validation; uniqueness is then tested against GridDatasource
            ' by FetchListTestUnique.
            Me.BusinessObject.SkipDbUniquesness = True
            view.ClearColumnErrors()
            row.ClearErrors()

            ' If the row cannot be loaded, it is marked invalid with that message and no field
            ' checks run.
            result = Me.BusinessObject.OpenDataRow(row)
            If result.Result <> Interfaces.IMethodResult.MethodResultStatus.Success Then
                e.Valid = False
                e.ErrorText = result.ErrorMessage
                Exit Sub
            End If

            validateResultList = Me.BusinessObject.ValidateRecord()

            If Not BusinessObject.FetchListTestUnique(Me.GridDatasource, row) Then
                validateResultList.Add(New ValidateRecordResult("AuditId", "Record already exists."))
            End If

            ' Each error goes to the grid column its field maps to through the DataRowMap. For
            ' example, an AuditId error maps to column "ID" and shows on that cell when the column
            ' is visible. When the column is hidden or missing, the message becomes a line of the
            ' row error text.
            If validateResultList.Count > 0 Then
                e.Valid = False
                errorText = New System.Text.StringBuilder
                For Each validateResult As IValidateRecordResult In validateResultList
                    With CType(validateResult, Torvovia.Core.ValidateRecordResult)
                        columnName = Me.BusinessObject.GetDataRowMapFieldName(.FieldName)
                        If view.Columns(columnName) IsNot Nothing Then
                            If (view.Columns(columnName).VisibleIndex < 0) Then
                                errorText.AppendLine(.ErrorMessage)
                            Else
                                view.SetColumnError(view.Columns(columnName), .ErrorMessage)
                            End If
                        Else
                            errorText.AppendLine(.ErrorMessage)
                        End If
                    End With
                Next
                e.ErrorText = errorText.ToString
                row.RowError = e.ErrorText
            Else
                e.ErrorText = ""
                e.Valid = True
            End If

        Catch ex As Exception
            e.Valid = False
            mSysArgs.ShowErr(Me, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Writes each added or modified row of the grid table through the business object, one row at
    ''' a time. Any failure drops the event cache and returns False.
    ''' </summary>
    Public Overrides Function HandleGridSave() As Boolean

        Dim gridTable As DataTable
        Dim result As Interfaces.IMethodResult

        Try
            ' This flag is set for the whole save and cleared in Finally on every return path.
            Me.GridUpdateInProgress = True

            ' The match is on the exact runtime type name, so only a plain DataTable or DataView
            ' source can be saved; any other source reports an error and returns False.
            Select Case Me.Grid.DataSource.GetType.Name
                Case "DataTable"
                    gridTable = CType(Me.Grid.DataSource, DataTable)
                Case "DataView"
                    gridTable = CType(Me.Grid.DataSource, DataView).Table
                Case Else
                    gridTable = Nothing
                    mSysArgs.ShowErr(Me, "Grid Datasource is not able to be saved! (non Datatable)")
                    Return False

            End Select

            If gridTable IsNot Nothing Then
                ' An empty table saves nothing and returns True without touching the cache.
                If gridTable.Rows.Count > 0 Then

                    objObjectEvents.CacheStart()

                    ' Only Added and Modified rows are written; Deleted and unchanged rows are
                    ' skipped.
                    For Each datarow In gridTable.Rows

                        Select Case CType(datarow, DataRow).RowState
                            Case DataRowState.Deleted
                                Continue For
                            Case DataRowState.Added, DataRowState.Modified

                            Case Else
                                Continue For
                        End Select

                        ' OnValidateGridRow loads the same row again, so each row is opened twice
                        ' before SaveRecord.
                        result = Me.BusinessObject.OpenDataRow(CType(datarow, DataRow))
                        If result.Result <> Interfaces.IMethodResult.MethodResultStatus.Success Then
                            objObjectEvents.CacheDrop()
                            mSysArgs.ShowErr(Me, result)
                            Return False
                        End If

                        ' A new ValidateRowEventArgs carries the result, because this validation
                        ' runs outside the grid's own row-validation event.
                        Dim e As New DevExpress.XtraGrid.Views.Base.ValidateRowEventArgs(0, datarow)
                        Me.OnValidateGridRow(gvList, datarow, e)
                        If Not e.Valid Then
                            objObjectEvents.CacheDrop()
                            If Len(e.ErrorText) > 0 Then
                                mSysArgs.ShowErr(Me, e.ErrorText)
                            End If
                            Return False
                        End If

                        result = Me.BusinessObject.SaveRecord

                        Select Case result.Result
                            Case Interfaces.IMethodResult.MethodResultStatus.Success
                                ' After a save, the row takes the ID (column 0) and
                                ' ConcurTimeStamp that the business object now holds, so an added
                                ' row gets its new ID and the next save sends the current time
                                ' stamp. AcceptChanges then marks the row unchanged.
                                If Not CType(datarow, DataRow)(0).Equals(Me.BusinessObject.ID) Then
                                    CType(datarow, DataRow)(0) = Me.BusinessObject.ID
                                End If

                                If Not CType(datarow, DataRow)("Concur Time Stamp").Equals(Me.BusinessObject.ConcurTimeStamp) Then
                                    CType(datarow, DataRow)("Concur Time Stamp") = Me.BusinessObject.ConcurTimeStamp
                                End If

                                CType(datarow, DataRow).AcceptChanges()

                            ' Rows accepted before a failing row stay accepted; only the cached
                            ' events are dropped.
                            Case Else
                                objObjectEvents.CacheDrop()
                                mSysArgs.ShowErr(Me, result)
                                Return False
                        End Select
                    Next

                    gridTable.AcceptChanges()
                    objObjectEvents.CacheObjectTypeCommit() ' raise event for each modified object type saved
                End If
            End If

            Return True

        Catch ex As Exception
            Me.objObjectEvents.CacheDrop()
            mSysArgs.ShowErr(Me, ex)
        Finally
            Me.GridUpdateInProgress = False
        End Try

        ' Reached only after an exception.
        Return False

    End Function

    ''' <summary>
    ''' Rebuilds the column setup after each refresh unless a custom layout is loaded. All changes
    ''' happen between BeginUpdate and the EndUpdate in Finally, so the grid redraws once.
    ''' </summary>
    Private Sub AuditListControl_AfterRefreshData(ByVal sender As Object) Handles MyBase.AfterRefreshData

        If Me.GridView IsNot Nothing Then
            If Me.CustomLayoutLoaded = False Then
                Try
                    With Me.GridView
                        .BeginUpdate()

                        Dim visibleColNames As New List(Of String)

                        .OptionsView.RowAutoHeight = True

                        If .Columns.Count > 0 Then
                            visibleColNames.Add(.Columns(0).FieldName)   ' Ensure at least one column is visible

                            ' Each name in this list is passed to HideGridColumn: the first
                            ' column, both id columns and Concur Time Stamp always, plus the
                            ' Action or App User text column only while its filter is set. For
                            ' example, filtering on action 4 also passes "Action".
                            visibleColNames.Add("AuditActionId")
                            If Me.AuditActionId IsNot Nothing Then
                                If Me.AuditActionId <> 0 Then
                                    visibleColNames.Add("Action")
                                End If
                            End If
                            visibleColNames.Add("AppUserId")
                            If Me.AppUserId IsNot Nothing Then
                                If Me.AppUserId <> 0 Then
                                    visibleColNames.Add("App User")
                                End If
                            End If
                            visibleColNames.Add("Concur Time Stamp")

                            For Each columnName In visibleColNames
                                UIHelper.DevExpressGrid.HideGridColumn(Me.GridView, columnName)
                            Next

                            ' When the grid is editable, every column visible at this point is
                            ' made read-only; Object State is made editable again further down.
                            If GridEditable Then
                                Dim columnName As String
                                For Each column As DevExpress.XtraGrid.Columns.GridColumn In .Columns
                                    If column.Visible Then
                                        columnName = column.FieldName
                                        column.OptionsColumn.AllowEdit = False
                                    End If
                                Next
                            End If

                            ' When the list is shown under a parent record, both the id column and
                            ' the text column for that parent key are hidden.
                            Select Case ParentKeyColumnName
                                Case "AuditActionId"
                                    .Columns("AuditActionId").Visible = False
                                    .Columns("Action").Visible = False
                                Case "EventDate"
                                    .Columns("EventDate").Visible = False
                                    .Columns("Event Date").Visible = False
                                Case "AppUserId"
                                    .Columns("AppUserId").Visible = False
                                    .Columns("App User").Visible = False
                            End Select

                            With .Columns("Event Date")
                                .DisplayFormat.FormatType = DevExpress.Utils.FormatType.Custom
                                ' HH is the 24-hour clock, so 14:05:09 shows as 14:05:09.
                                .DisplayFormat.FormatString = "ddd dd MMM yy HH:mm:ss"
                                .GroupInterval = DevExpress.XtraGrid.ColumnGroupInterval.DateRange
                            End With

                            ' Object State gets a memo editor, and with row auto height set above,
                            ' long state text can span several lines.
                            With .Columns("Object State")
                                .OptionsColumn.AllowEdit = True

                                Dim memoEdit As New DevExpress.XtraEditors.Repository.RepositoryItemMemoEdit
                                .ColumnEdit = memoEdit
                            End With

                            Me.VisibleColumnIndexesReset()

                            ' If the focused column is now hidden, focus moves to the first
                            ' visible column that allows focus.
                            If Me.GridView.FocusedColumn IsNot Nothing Then
                                If Me.GridView.FocusedColumn.VisibleIndex < 0 Then
                                    For Each column As DevExpress.XtraGrid.Columns.GridColumn In Me.GridView.VisibleColumns
                                        If column.OptionsColumn.AllowFocus Then
                                            Me.GridView.FocusedColumn = column
                                            Exit For
                                        End If
                                    Next
                                End If
                            End If

                            UIHelper.XtraGridViewSetAllGridColumnAlignsByDataType(Me.GridView)
                            ' Auto width is turned off before BestFitColumns so each column keeps
                            ' its fitted width. Object State then gets a 500-pixel minimum, and
                            ' afterwards the saved layout is loaded so its settings override these
                            ' defaults.
                            Me.GridView.OptionsView.ColumnAutoWidth = False
                            Me.GridView.BestFitColumns()

                            .Columns("Object State").MinWidth = 500

                            ' then load custom layout
                            Call Me.LoadGridLayout(mSysArgs)
                        End If


                    End With
                Catch ex As Exception
                    mSysArgs.ShowErr(Me, Me.GetType.Name + " ." + System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)
                Finally
                    Me.GridView.EndUpdate()
                End Try
            End If
        End If

    End Sub
    ''' <summary>
    ''' Reacts to change notices from objObjectEvents. Audit notices update or remove grid rows,
    ''' while AuditAction and AppUser notices reload the matching combo.
    ''' </summary>
    Private Sub ObjObjectEvents_EvtObjectChanged(objectType As String, action As Torvovia.Interfaces.IObjectEvents.zalbeRexAction, values As Object) Handles objObjectEvents.evtObjectChanged

        If Me.IsDisposed Then Exit Sub

        Try

            If GridUpdateInProgress Then
                Exit Sub
            End If

            ' Notices may arrive on another thread, so the handler calls itself again on the UI
            ' thread and that call does the work.
            If Me.InvokeRequired Then
                Me.Invoke(Sub() Me.ObjObjectEvents_EvtObjectChanged(objectType, action, values))
                Exit Sub
            End If

            Select Case objectType
                Case "Audit"
                    Select Case action
                        Case Torvovia.Interfaces.IObjectEvents.zalbeRexAction.objectAdded, Torvovia.Interfaces.IObjectEvents.zalbeRexAction.objectEdited
                            ' In an editable grid, added or edited notices are ignored, so rows
                            ' being edited are not reloaded.
                            If Me.GridEditable Then
                                Exit Sub
                            End If
                            ' the following will be treated as an update (alter/change)
                            Call CheckForChangesAndRefreshData(values, "")

                        Case Torvovia.Interfaces.IObjectEvents.zalbeRexAction.objectDeleted
                            ' Example: with 10 rows, row 9 focused and two rows removed, 8 rows
                            ' remain, so the handle is clamped to 7 and the last row is selected.
                            Dim focusedRowHandle As Integer = Me.gvList.FocusedRowHandle    ' save focused row before it is deleted by base code

                            Me.BaseRowRemoveById(values, "")

                            If focusedRowHandle > (Me.gvList.RowCount - 1) Then
                                focusedRowHandle = Me.gvList.RowCount - 1
                            End If

                            Me.gvList.SelectRow(focusedRowHandle)
                        Case Torvovia.Interfaces.IObjectEvents.zalbeRexAction.cacheWasReset
                            Call CheckForChangesAndRefreshData()
                        Case Else
                            Exit Sub
                    End Select
                ' A change to an action or user record only refills that combo; the grid is not
                ' refreshed.
                Case "AuditAction"
                    Call AuditActionIdControlLoad()
                Case "AppUser"
                    Call AppUserIdControlLoad()
                Case Else
            End Select
        Catch ex As Exception
            mSysArgs.ShowErr(Me, Me.GetType.Name + " ." + System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)
            ' carry on with next line of code
        End Try


    End Sub

    Private Sub ObjObjectEvents_EvtSendMessage(messageId As Long, message As Object) Handles objObjectEvents.evtSendMessage

        If Me.IsDisposed Then Exit Sub

    End Sub

    ''' <summary>
    ''' Builds the print criteria from the displayed text of the three filters, each written as
    ''' "Label=text;" followed by three spaces. An empty user combo still gives "App User=;   ".
    ''' </summary>
    Private Function GetReportCriteria() As String
        Dim criteria As String = ""

        criteria = criteria + "Action=" + Trim(Me.CmbAuditActionId.Text) + ";   "
        criteria = criteria + "Event Date=" + Trim(Me.rsDtrEventDate.Text) + ";   "
        criteria = criteria + "App User=" + Trim(Me.CmbAppUserId.Text) + ";   "

        Return criteria
    End Function

    ''' <summary>
    ''' Landscape is chosen when the view has more than four columns. Columns also counts hidden
    ''' ones, so a view with 6 columns, of which 3 are visible, still prints in landscape.
    ''' </summary>
    Public Overrides Sub PrintGrid(ByVal previewFirst As Boolean)

        Dim eventArgs As New BeforeGridPrintEventArguments

        Try
            eventArgs.Title = "Audit List"
            eventArgs.SubTitle = ""
            eventArgs.Criteria = Me.GetReportCriteria
            eventArgs.UserName = mSysArgs.AppUserName
            eventArgs.FooterText = ""
            eventArgs.Landscape = Me.GridView.Columns.Count > 4
            Call Me.BasePrintGrid(previewFirst, eventArgs)

        Catch ex As Exception
            mSysArgs.ShowErr(Me, Me.GetType.Name + " ." + System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)
        End Try

    End Sub

    Private Sub AuditListControl_ReactivateDeleted(ByVal value As Object) Handles MyBase.ReactivateDeleted
        Try
            If TypeOf value Is IList Then
                For Each item In CType(value, List(Of Object))
                Next
            End If
        Catch ex As Exception
            mSysArgs.ShowErr(Me, Me.GetType.Name + " ." + System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' A DeletedDate change refreshes only while automatic refresh on filter change is on, the same
    ''' rule the three filter handlers below follow.
    ''' </summary>
    Private Sub AuditListControl_DeletedDateChanged(ByVal value As Date) Handles MyBase.DeletedDateChanged

        Try

            If Me.AutoRefreshOnFilterChanged Then

                Me.RefreshData()
            End If
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    ''' <summary>
    ''' LoadListControls turns automatic refresh off while it refills this combo, so a reload by
    ''' itself does not refresh the grid here.
    ''' </summary>
    Private Sub CmbAuditActionId_EditValueChanged(sender As Object, e As EventArgs) Handles CmbAuditActionId.EditValueChanged

        Try

            If Me.AutoRefreshOnFilterChanged Then
                Me.RefreshData()
            End If
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try

    End Sub

    Private Sub CmbAppUserId_EditValueChanged(sender As Object, e As EventArgs) Handles CmbAppUserId.EditValueChanged

        Try

            If Me.AutoRefreshOnFilterChanged Then
                Me.RefreshData()
            End If
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try

    End Sub

    Private Sub rsDtrEventDate_EditValueChanged(sender As Object, e As EventArgs) Handles rsDtrEventDate.EditValueChanged

        Try

            If Me.AutoRefreshOnFilterChanged Then
                Me.RefreshData()
            End If
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try

    End Sub

    Public Overrides Sub EditRecordShow(ByVal sender As Object, ByVal e As EditRecordShowArguments)
    End Sub
    ''' <summary>
    ''' Opens the history view for the focused row's "Id" value. IsDataRow rules out group rows and
    ''' other non-data rows, so nothing opens for them.
    ''' </summary>
    Private Sub OnRowDoubleClick(ByVal sender As Object, ByVal e As EventArgs)

        With Me.GridView
            If .IsDataRow(.FocusedRowHandle) Then
                Dim id As Integer = .GetFocusedRowCellValue("Id")

                With New AuditBusinessObjectHistoryViewForm(mSysArgs)
                    .OpenForm(id)
                End With
            End If
        End With

    End Sub

    ''' <summary>
    ''' After a Yes, deletes every audit record through a fresh Audit instance, then refreshes. On
    ''' failure, the result's error is shown and the grid is left as it was.
    ''' </summary>
    Private Sub SimpleButtonDeleteAll_Click(sender As Object, e As EventArgs) Handles SimpleButtonDeleteAll.Click

        Try
            Dim x = MessageBoxShow("Are you sure you want to delete all audit records?", " Delete All Audit Records", MessageBoxButtons.YesNo, MessageBoxIcon.Question)

            If x <> Windows.Forms.DialogResult.Yes Then
                Exit Sub
            End If

            Dim result = New Audit(Me.mSysArgs).DeleteAllRecords

            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                mSysArgs.ShowErr(Me, result)
                Exit Sub
            End If

            Call Me.RefreshData()
        Catch ex As Exception
            mSysArgs.ShowErr(ex, Me.Name + "." + System.Reflection.MethodInfo.GetCurrentMethod.Name)
        End Try

    End Sub

End Class
