' Shows a filterable, optionally editable grid of ReportCriteriaControlFilterArgument records,
' narrowed by three combo boxes for report criteria control, user and user group. Init or
' InitCommon must run before anything else, because they store the system arguments, hook up
' object events, reset the combos with auto-refresh suspended and only then load data. Each
' refresh goes through FetchGridArguments to build the filter and AfterRefreshData to hide and
' arrange columns. Grid edits are validated and saved row by row through the one shared business
' object inside an object-event cache. Edit and delete requests open maintenance forms or delete
' by ID, then broadcast changes that this same control also listens for.
#Region " Namespaces "
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.Base
Imports Torvovia.Interfaces

Imports Torvovia.Core
#End Region ' Namespaces

''' <summary>
''' Control for pre-configured filtering of <see cref="ReportCriteriaControlFilterArgument"/> objects
''' </summary>
<System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Naming", "CA1726:RemoveUnusedNamespaceReferences")> _
Public Class ReportCriteriaControlFilterArgumentListControl

    Inherits BaseListControl

#Region " Form object variables "
    ''' <summary>
    ''' Cached lookup objects behind the ReportCriteriaControl, AppUser and AppUserGroup properties.
    ''' Each is created on first read and reloaded whenever the matching combo's value changes.
    ''' </summary>
    Private mReportCriteriaControl As ReportCriteriaControl
    Private mAppUser As AppUser
    Private mAppUserGroup As AppUserGroup
#End Region

#Region " Contructor "

    Public Sub New()

        InitializeComponent()

    End Sub
#End Region ' Contructor

#Region "  Control Initialisation "
    ''' <summary>
    ''' Initialise the business object and store a pointer to our system arguments
    ''' </summary>
    Public Overloads Sub Init(ByVal businessObject As ReportCriteriaControlFilterArgument)

        ' Both checks run before anything is stored, so a rejected call leaves the control's
        ' business object and system arguments untouched.
        If (businessObject Is Nothing) Then Throw New ArgumentNullException("businessObject")

        If (businessObject.SysArgs Is Nothing) Then Throw New NullReferenceException("SysArgs property of business object is not set")

        Me.BusinessObject = businessObject
        InitCommon(businessObject.SysArgs)

    End Sub

    ''' <summary>
    ''' Also reached directly through the base class without a business object, which is why a
    ''' default one is created below. LoadListControls runs before RefreshData so the first load
    ''' uses reset, unfiltered combos.
    ''' </summary>
    Protected Overrides Sub InitCommon(ByVal sysArgs As Interfaces.ISystemArguments)

        mSysArgs = sysArgs ' Store our system object for use elsewhere

        objObjectEvents = mSysArgs.ObjectEvents

        If (Me.BusinessObject Is Nothing) Then Me.BusinessObject = New Torvovia.Core.ReportCriteriaControlFilterArgument(sysArgs)


        ' Permanent deletion is offered only to users flagged as Torvovia users. DeleteRecordShow
        ' uses this together with HideDeleted.
        AllowEnforcedDelete = sysArgs.CoreApp.CurrentAppUser.IsTorvoviaUser

        LoadListControls()

        If EnableAutoDataLoading Then RefreshData()

    End Sub
#End Region ' Control Initialisation

#Region "  Properties "

#Region "  Business Object Properties "

    ''' <summary>
    ''' The entity is held in the base DataObject. If DataObject holds any other type, the getter
    ''' returns Nothing instead of throwing.
    ''' </summary>
    <System.ComponentModel.Browsable(False), _
    System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property BusinessObject() As Core.ReportCriteriaControlFilterArgument
        Get
            If TypeOf DataObject Is Core.ReportCriteriaControlFilterArgument Then
                Return DirectCast(DataObject, Core.ReportCriteriaControlFilterArgument)
            Else
                Return Nothing
            End If
        End Get
        Set(ByVal entity As Core.ReportCriteriaControlFilterArgument)
            DataObject = entity
            If entity IsNot Nothing Then
                With entity
                    ' The map is cleared first so repeated assignments don't stack mappings. It
                    ' links property names to grid column captions, so HandleGridSave can write
                    ' "Concur Time Stamp" back and OnValidateGridRow can turn field names into
                    ' column names.
                    .DataRowMapReset()
                    .DataRowMapAdd("ReportCriteriaControlFilterArgumentID", "ID")
                    .DataRowMapAdd("ConcurTimeStamp", "Concur Time Stamp")
                End With
            End If
        End Set
    End Property
#End Region ' Business Object Properties

#Region " Filter Property "

    <System.ComponentModel.Browsable(False),
     System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Property ReportCriteriaControlID() As Guid
        Get
            Dim editValue As Object
            editValue = CmbReportCriteriaControlID.EditValue
            ' In VB, returning Nothing from a Guid property yields Guid.Empty. An unset combo
            ' therefore reads as Guid.Empty, which FetchGridArguments treats as no filter.
            If editValue Is Nothing Then Return Nothing
            Return CType(editValue, Guid)
        End Get

        Set(ByVal value As Guid)
            CmbReportCriteriaControlID.EditValue = value
        End Set
    End Property

    <System.ComponentModel.Browsable(False),
     System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Property AppUserID() As Int32
        Get
            ' CInt(Nothing) is 0, so an empty combo reads as 0, the value the rest of the control
            ' treats as "no user filter".
            Return CInt(CmbAppUserID.EditValue)
        End Get

        Set(ByVal value As Int32)
            CmbAppUserID.EditValue = value
        End Set
    End Property

    ''' <summary>
    ''' Loads the user chosen in CmbAppUserID on demand and reuses the cached object while the ID is
    ''' unchanged. For example, if the cached ID is 3 and the combo holds 5, OpenRecord(5) runs. If
    ''' the combo holds 0, the object is reset with AddNew. If the open fails, the cache is cleared
    ''' so the next read starts fresh, and an ApplicationException is thrown.
    ''' </summary>
    Public ReadOnly Property AppUser() As AppUser
        Get
            If (mAppUser Is Nothing) Then
                mAppUser = New AppUser(mSysArgs)
                mAppUser.AddNew()
            End If
            With mAppUser
                If (Not CInt(.ID) = Me.AppUserID) Then
                    If Me.AppUserID = 0 Then
                        .AddNew()
                    Else
                        Dim result = .OpenRecord(Me.AppUserID)
                        If (Not result.Result = IMethodResult.MethodResultStatus.Success) Then
                            mAppUser = Nothing
                            Throw New ApplicationException("Unable to open AppUser record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return mAppUser
        End Get
    End Property

    <System.ComponentModel.Browsable(False),
     System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Property AppUserGroupID() As Int32
        Get
            Return CInt(CmbAppUserGroupID.EditValue)
        End Get

        Set(ByVal value As Int32)
            CmbAppUserGroupID.EditValue = value
        End Set
    End Property

    ''' <summary>
    ''' Works the same way as AppUser, but follows CmbAppUserGroupID and caches in mAppUserGroup.
    ''' </summary>
    Public ReadOnly Property AppUserGroup() As AppUserGroup
        Get
            If (mAppUserGroup Is Nothing) Then
                mAppUserGroup = New AppUserGroup(mSysArgs)
                mAppUserGroup.AddNew()
            End If
            With mAppUserGroup
                If (Not CInt(.ID) = Me.AppUserGroupID) Then
                    If Me.AppUserGroupID = 0 Then
                        .AddNew()
                    Else
                        Dim result = .OpenRecord(Me.AppUserGroupID)
                        If (Not result.Result = IMethodResult.MethodResultStatus.Success) Then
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
    ''' Each assignment below fires that combo's EditValueChanged handler. Auto-refresh is switched
    ''' off for the duration and then restored to its earlier value, so reloading three combos
    ''' doesn't trigger three data refreshes.
    ''' </summary>
    Public Sub LoadListControls()

        Dim savedAutoRefresh = Me.AutoRefreshOnFilterChanged
        Me.AutoRefreshOnFilterChanged = False

        ' Each combo is filled with the "All" entry and the DeletedDate cutoff, then set to the
        ' empty value that FetchGridArguments reads as "don't filter on this field".
        ControlLoadsModule.CmbReportCriteriaControlIdLoad(mSysArgs, CmbReportCriteriaControlID, Interfaces.Constants.addItemIndex.All, DeletedDate)
        ReportCriteriaControlID = Interfaces.Constants.EmptyGuidValue
        ControlLoadsModule.CmbAppUserIdLoad(mSysArgs, CmbAppUserID, Interfaces.Constants.addItemIndex.All, DeletedDate)
        AppUserID = 0
        ControlLoadsModule.CmbAppUserGroupIdLoad(mSysArgs, CmbAppUserGroupID, Interfaces.Constants.addItemIndex.All, DeletedDate)
        AppUserGroupID = 0

        Me.AutoRefreshOnFilterChanged = savedAutoRefresh
    End Sub

    ''' <summary>
    ''' Builds the filter for each data fetch. A criterion is added only when its combo holds a real
    ''' value. For example, with AppUserID 7, the other combos empty and HideDeleted True, the only
    ''' criterion is AppUserId = 7.
    ''' </summary>
    Private Sub ReportCriteriaControlFilterArgumentListControl_FetchGridArguments(ByVal sender As Object, gridRefreshArgs As GridRefreshArguments) Handles MyBase.FetchGridArguments
        Dim filterArgs = New ReportCriteriaControlFilterArgument.FilterArguments
        With filterArgs
            ' The Guid filter is skipped for both the EmptyGuidValue constant and Guid.Empty,
            ' because the getter returns Guid.Empty when the combo has no value.
            If Not ReportCriteriaControlID = Interfaces.Constants.EmptyGuidValue AndAlso Not ReportCriteriaControlID = Guid.Empty Then
                .ReportCriteriaControlId("=") = Me.ReportCriteriaControlID
            End If
            If Not AppUserID = 0 Then
                .AppUserId("=") = Me.AppUserID
            End If
            If Not AppUserGroupID = 0 Then
                .AppUserGroupId("=") = Me.AppUserGroupID
            End If

            ' When deleted records are shown, rows are limited to those deleted on or after the
            ' DeletedDate cutoff.
            If Not HideDeleted Then .DeletedDate(">=") = Me.DeletedDate
        End With

        gridRefreshArgs.FilterArgs = filterArgs

    End Sub

#End Region ' Filter Property

#End Region ' Properties

#Region " Grid Handling "
    ''' <summary>
    ''' Does nothing while HandleGridSave is running. Columns are cleared only when no user layout
    ''' is loaded, so AfterRefreshData can rebuild and re-hide them for the new data. Exceptions are
    ''' reported rather than rethrown.
    ''' </summary>
    Public Overrides Sub RefreshData()
        If Not GridUpdateInProgress Then
            Try
                If Not Me.GridView Is Nothing AndAlso Not CustomLayoutLoaded Then Me.GridView.Columns.Clear()
                MyBase.RefreshData()
            Catch ex As Exception
                mSysArgs.ShowErr(Me, ex)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Public entry point for saving pending grid edits. It returns the success flag from
    ''' HandleGridSave.
    ''' </summary>
    Public Function SaveChanges() As Boolean
        Return Me.HandleGridSave
    End Function

    ''' <summary>
    ''' Opens the maintenance form for a new record or for the record whose key is in e.KeyValues.
    ''' The current combo values are always passed as defaults, so a new record starts with the
    ''' list's filter values.
    ''' </summary>
    Public Overrides Sub EditRecordShow(sender As Object, e As EditRecordShowArguments)

        Dim frmChild As Form
        Dim child As ReportCriteriaControlFilterArgumentEdit
        Dim childID As Guid

        Try
            ' Nothing for a Guid is Guid.Empty. OpenForm receives that as the ID when a blank
            ' record is requested.
            childID = Nothing

            ' Set any known parent key values.
            Dim initValues As New List(Of DefaultValue)
            initValues.Add(New DefaultValue("ReportCriteriaControlID", Me.ReportCriteriaControlID))
            initValues.Add(New DefaultValue("AppUserID", Me.AppUserID))
            initValues.Add(New DefaultValue("AppUserGroupID", Me.AppUserGroupID))

            If (e.KeyValues Is Nothing) Then
                ' Have a blank record - initialise the maintenance form to fill in a new record.
                child = New ReportCriteriaControlFilterArgumentEdit(mSysArgs)
                child.SourceGridView = Me.GridView

                child.OpenForm(childID, initValues)

                child.UiHasErrors()

            Else
                ' Have a (potentially) valid record, initialise the maintenance form to edit it.
                If TypeOf e.KeyValues Is IList Then
                    ' A multi-row request edits only the first selected key.
                    childID = CType(CType(e.KeyValues, IList)(0), Guid)
                Else
                    childID = CType(e.KeyValues, Guid)
                End If

                ' An open edit form for the same ID is reused instead of opening a duplicate. Its
                ' SourceGridView is pointed back at this grid, and it is restored if minimised and
                ' brought to the front.
                For Each frmChild In System.Windows.Forms.Application.OpenForms
                    If frmChild.Name = "ReportCriteriaControlFilterArgumentEdit" AndAlso Not frmChild.IsDisposed() Then
                        child = CType(frmChild, ReportCriteriaControlFilterArgumentEdit)
                        If CType(child.Id, Guid) = childID Then
                            ' found our form, activate it
                            With child
                                .SourceGridView = Me.GridView
                                If .WindowState = FormWindowState.Minimized Then .WindowState = FormWindowState.Normal
                                .Visible = True
                                .BringToFront()
                            End With
                            Return
                        End If
                    End If
                Next

                ' form isn't already open. Create a new instance to edit our record.
                ' This involves creating a new form loading it, load the record and display the form.
                child = New ReportCriteriaControlFilterArgumentEdit(mSysArgs)
                child.SourceGridView = Me.GridView

                child.OpenForm(childID, initValues)

            End If

        Catch ex As Exception
            mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Checks and deletes one or more records. e.KeyValues is either a list of keys, which must be
    ''' a List(Of Object), or a single key that is wrapped in a one-item list.
    ''' </summary>
    Public Overrides Sub DeleteRecordShow(sender As Object, e As DeleteRecordShowArguments)
        Const kCaption As String = "Delete Report Criteria Control Filter Argument Record"
        Dim recordResult As IMethodResult
        Dim recIDs As List(Of object)
        Dim extraText As String

        If TypeOf e.KeyValues Is IList Then
            recIDs = CType(e.KeyValues, List(Of object))
            If recIDs.Count = 0 Then
                MessageBoxShow("No records have been selected", "Delete Report Criteria Control Filter Argument record(s)", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If
        Else
            recIDs = New List(Of object)
            recIDs.Add(e.KeyValues)
        End If

        extraText = ""
        ' The "permanently" wording appears under the same condition as the enforced-delete flag
        ' passed to DeleteRecordsByIds below, so the prompt matches the delete that actually runs.
        If Me.AllowEnforcedDelete AndAlso Not Me.HideDeleted Then extraText = "Do you want to PERMANTLY "

        ' The default button is No, and any answer other than No goes ahead.
        If (Me.MessageBoxShow(extraText & "Delete the " & recIDs.Count.ToString & " selected Report Criteria Control Filter Argument record(s)?", "Delete Report Criteria Control Filter Argument Records", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) <> Windows.Forms.DialogResult.No) Then

            ' First check if it is OK to delete all selected records.
            For Each recID In recIDs
                ' Every key is vetted before any deletion. A Warning that carries an ErrorMessage
                ' blocks the whole batch. A Warning with only a WarningMessage asks the user
                ' whether to continue. Any other non-success result is shown and ends the batch.
                ' Keys that don't exist skip the check but are still sent to DeleteRecordsByIds.
                If Me.BusinessObject.RecordExists(recID) Then
                    recordResult = Me.BusinessObject.DeleteRecordOK(recID)
                    Select Case recordResult.Result
                        Case IMethodResult.MethodResultStatus.Success
                            'all ok
                        Case IMethodResult.MethodResultStatus.Warning
                            If Len(recordResult.ErrorMessage) > 0 Then
                                Me.MessageBoxShow(recordResult.ErrorMessage, kCaption, MessageBoxButtons.OK, MessageBoxIcon.Information)
                                Exit Sub
                            Else
                                If (Me.MessageBoxShow("Warning: " & vbNewLine & recordResult.WarningMessage & vbNewLine & "Continue ?", "Remove Report Criteria Control Filter Argument Record", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No) Then
                                    Return
                                End If
                            End If
                        Case Else 'IMethodResult.MethodResultStatus.Fail, silent.Failure
                            mSysArgs.ShowErr(Me, recordResult)
                            Exit Sub
                    End Select
                End If
            Next

            Try
                ' Object events raised during the delete are held in the cache. They are dropped
                ' if the delete fails or throws, and committed only after the Remove broadcast
                ' below.
                objObjectEvents.CacheStart()
                ' Passed all tests so delete the records
                recordResult = Me.BusinessObject.DeleteRecordsByIds(recIDs.ToArray, False, True, Me.AllowEnforcedDelete And Not Me.HideDeleted)
                If recordResult.Result <> IMethodResult.MethodResultStatus.Success Then
                    objObjectEvents.CacheDrop()
                    mSysArgs.ShowErr(Me, recordResult)
                    Exit Sub
                End If

                ' This control also handles the broadcast in objObjectEvents_evtObjectChanged,
                ' whose Remove branch takes the deleted rows out of the grid and moves the focus.
                mSysArgs.ObjectEvents.ObjectChanged(Me.BusinessObject.GetType.Name, IObjectEvents.zalbeRexAction.Remove, recIDs)
                ' Blocks the UI thread for one second before the cached events are committed.
                System.Threading.Thread.Sleep(1000)
                objObjectEvents.CacheCommit()

                ' we no longer need the old deleted date which is the cut off for the list
                ' NB updating the Filter date will result in a refresh of the list
                If Me.UsesDeletedDate And Me.HideDeleted() Then DeletedDate = mSysArgs.GetServerDate ' Note that if we are deleting differently then this dateField may need changing.

            Catch ex As Exception
                objObjectEvents.CacheDrop()
                mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Fills each new grid row with business-object defaults and then the current filter values.
    ''' Comparing to Nothing means Guid.Empty for the Guid and 0 for the two Int32 values, so only
    ''' combos that hold a real value are copied into the row.
    ''' </summary>
    Private Sub ReportCriteriaControlFilterArgumentListControl_InitNewRow(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.InitNewRowEventArgs) Handles MyBase.InitNewRow
        ' add defaults for this control and define parentID in case we are putting this control
        ' on a parent which is not currently saved
        Try
            Dim dr As DataRow = CType(sender, DevExpress.XtraGrid.Views.Base.ColumnView).GetDataRow(e.RowHandle)
            Me.BusinessObject.InitDataRow(dr)
            If Len(Me.ParentKeyColumnName) > 0 Then dr(Me.ParentKeyColumnName) = -1
            If Me.ReportCriteriaControlID <> Nothing Then dr("ReportCriteriaControlID") = Me.ReportCriteriaControlID
            If Me.AppUserID <> Nothing Then dr("AppUserID") = Me.AppUserID
            If Me.AppUserGroupID <> Nothing Then dr("AppUserGroupID") = Me.AppUserGroupID
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Validates one row by loading it into the shared business object, so that object's contents
    ''' change as a side effect. It is also called from HandleGridSave for each changed row.
    ''' </summary>
    Public Overrides Sub OnValidateGridRow(view As DevExpress.XtraGrid.Views.Grid.GridView, row As DataRow, e As DevExpress.XtraGrid.Views.Base.ValidateRowEventArgs)

        Dim mr As IMethodResult
        Dim ve As List(Of IValidateRecordResult)
        Dim ctrlName As String
        Dim ErrMsg As String

        Try
            ' Uniqueness is checked against the rows already in the grid's DataTable through
            ' FetchListTestUnique below, not against the database, which also catches duplicates
            ' among unsaved rows.
            Me.BusinessObject.SkipDbUniquesness = True
            view.ClearColumnErrors()
            row.ClearErrors()
            mr = Me.BusinessObject.OpenDataRow(row)
            If mr.Result <> IMethodResult.MethodResultStatus.Success Then
                e.Valid = False
                e.ErrorText = mr.ErrorMessage
                Exit Sub
            End If

            ve = Me.BusinessObject.ValidateRecord
            If Not Me.BusinessObject.FetchListTestUnique(CType(GridDatasource, DataTable), row) Then
                ve.Add(New ValidateRecordResult("ReportCriteriaControlFilterArgumentID", "Record already exists."))
            End If

            If ve.Count > 0 Then
                e.Valid = False
                ErrMsg = ""
                ' Field names are translated through the row map set in BusinessObject. Errors on
                ' visible columns get a warning icon on that cell. Errors on hidden or missing
                ' columns are joined, one per line, into the row's error text. If every error
                ' lands on a visible column, the text stays empty while e.Valid is still False.
                For Each itm As ValidateRecordResult In ve
                    ctrlName = Me.BusinessObject.GetDataRowMapFieldName(itm.FieldName)
                    Dim columnView = CType(view, ColumnView)
                    If (columnView.Columns(ctrlName) IsNot Nothing) Then
                        If (columnView.Columns(ctrlName).VisibleIndex < 0) Then
                            ErrMsg = ErrMsg & itm.ErrorMessage & vbNewLine
                            Continue For
                        End If
                        columnView.SetColumnError(columnView.Columns(ctrlName), itm.ErrorMessage, DevExpress.XtraEditors.DXErrorProvider.ErrorType.Warning)
                    Else
                        ErrMsg = ErrMsg & itm.ErrorMessage & vbNewLine
                    End If
                Next
                e.ErrorText = ErrMsg
                row.RowError = ErrMsg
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
    ''' Saves every Added or Modified row in order. Unchanged and Deleted rows are skipped. The
    ''' first failure drops the event cache and returns False, but rows saved earlier in the loop
    ''' have already been accepted and stay saved. GridUpdateInProgress blocks RefreshData and the
    ''' object-event handler until the Finally block resets it.
    ''' </summary>
    Public Overrides Function HandleGridSave() As Boolean
        ' Cycle through all changed rows in datasource and save
        ' NB Datasource rows will be tagged with changes because a reference was passed to the GridControl
        Dim dt As DataTable = Nothing
        Dim mr As IMethodResult

        Try
            GridUpdateInProgress = True
            ' Only a DataTable, or a DataView over one, can be saved, because the rows' RowState
            ' is what marks the pending changes.
            Select Case Me.Grid.DataSource.GetType.Name
                Case "DataTable"
                    dt = CType(Me.Grid.DataSource, DataTable)
                Case "DataView"
                    dt = CType(Me.Grid.DataSource, DataView).Table
                Case Else
                    mSysArgs.ShowErr(Me, "Grid Datasource is not able to be saved! (non Datatable)")
                    Return False
            End Select

            If Not dt Is Nothing AndAlso dt.Rows.Count > 0 Then
                Me.objObjectEvents.CacheStart()
                For Each dr As DataRow In dt.Rows
                    Select Case dr.RowState
                        Case DataRowState.Added, DataRowState.Modified
                            mr = BusinessObject.OpenDataRow(dr)
                            If mr.Result <> IMethodResult.MethodResultStatus.Success Then
                                Me.objObjectEvents.CacheDrop()
                                Me.mSysArgs.ShowErr(Me, mr)
                                Return False
                            End If
                            ' Reuses the grid validation outside the grid. When every error was
                            ' placed on a visible column, ErrorText is empty, so False is returned
                            ' without a message.
                            Dim rowArgs = New DevExpress.XtraGrid.Views.Base.ValidateRowEventArgs(0, dr)
                            OnValidateGridRow(Me.gvList, dr, rowArgs)
                            If Not rowArgs.Valid Then
                                Me.objObjectEvents.CacheDrop()
                                If Len(rowArgs.ErrorText) > 0 Then
                                    mSysArgs.ShowErr(Me, rowArgs.ErrorText)
                                End If
                                Return False
                            Else
                                mr = Me.BusinessObject.SaveRecord()
                                Select Case mr.Result
                                    Case IMethodResult.MethodResultStatus.Success

                                        ' This is where we need to update the datarow for AutoInc things which
                                        ' came in with the result from the save.
                                        If Not dr.Item(0).Equals(BusinessObject.ID) Then dr.Item(0) = BusinessObject.ID
                                        ' The new timestamp from the save is copied back so the
                                        ' row's concurrency stamp matches the stored record on its
                                        ' next save.
                                        If Not dr.Item("Concur Time Stamp").Equals(BusinessObject.ConcurTimeStamp) Then dr.Item("Concur Time Stamp") = BusinessObject.ConcurTimeStamp
                                        ' Should any other defaulted values be returned, then assign them here................
                                        dr.AcceptChanges()
                                    Case Else
                                        Me.objObjectEvents.CacheDrop()
                                        mSysArgs.ShowErr(Me, mr)
                                        Return False
                                End Select
                            End If
                        Case Else
                            'Do nothing

                    End Select
                Next
                ' Runs only after every row has been saved, then the cached object events for this
                ' type are committed.
                dt.AcceptChanges()
                Me.objObjectEvents.CacheObjectTypeCommit()
            End If
            Return True
        Catch ex As Exception
            Me.objObjectEvents.CacheDrop()
            mSysArgs.ShowErr(Me, ex)
            Return False
        Finally
            GridUpdateInProgress = False
        End Try

    End Function

    ''' <summary>
    ''' Runs after each data load to shape the grid. Nothing changes when a user layout is loaded.
    ''' BeginUpdate is always paired with EndUpdate in the Finally block.
    ''' </summary>
    Private Sub ReportCriteriaControlFilterArgumentListControl_AfterRefreshData(ByVal sender As Object) Handles MyBase.AfterRefreshData
        If Not Me.GridView Is Nothing AndAlso Not CustomLayoutLoaded Then
            Try
                With Me.GridView
                    .BeginUpdate()
                    ' Hide unwanted gridcolumns
                    Dim visibleControls As New List(Of String)
                    If .Columns.Count > 0 Then
                        ' Every name collected in this list is passed to HideGridColumn. These are
                        ' the key column, the three ID columns, the Concur Time Stamp column and
                        ' the display columns whose filter is fixed to one value, since every
                        ' listed row then shares that value.
                        visibleControls.Add(.Columns(0).FieldName)

                        visibleControls.Add("ReportCriteriaControlID")
                        If Not Me.ReportCriteriaControlID = Interfaces.Constants.EmptyGuidValue AndAlso Not Me.ReportCriteriaControlID = Guid.Empty Then
                            visibleControls.Add("Report")
                        End If

                        visibleControls.Add("AppUserID")
                        If Not Me.AppUserID = 0 Then
                            visibleControls.Add("User")
                        End If

                        visibleControls.Add("AppUserGroupID")
                        If Not Me.AppUserGroupID = 0 Then
                            visibleControls.Add("User Group")
                        End If

                        ' Deleted Date is hidden when deleted rows are excluded, because the
                        ' column would then show no deleted dates.
                        If Me.HideDeleted Then visibleControls.Add("Deleted Date")

                        visibleControls.Add("Concur Time Stamp")

                        Dim ctrlName As String
                        For Each ctrlName In visibleControls
                            UIHelper.DevExpressGrid.HideGridColumn(Me.GridView, ctrlName)
                        Next

                        ' Enable editing on the visible fields
                        If Me.GridEditable Then
                            ' When the grid is editable, every column still visible at this point
                            ' is made editable.
                            For Each gc As DevExpress.XtraGrid.Columns.GridColumn In .Columns
                                If gc.Visible Then
                                    Dim fldName As String = gc.FieldName
                                    gc.OptionsColumn.AllowEdit = True
                                End If
                                gc = Nothing
                            Next
                        End If

                        ' When this list sits under a parent record, the parent's key column and
                        ' its display column are hidden, whatever the filters hold.
                        Select Case Me.ParentKeyColumnName

                            Case "ReportCriteriaControlID"
                                .Columns("ReportCriteriaControlID").Visible = False
                                .Columns("Report").Visible = False

                            Case "AppUserID"
                                .Columns("AppUserID").Visible = False
                                .Columns("User").Visible = False

                            Case "AppUserGroupID"
                                .Columns("AppUserGroupID").Visible = False
                                .Columns("User Group").Visible = False

                        End Select

                        Me.VisibleColumnIndexesReset()

                        ' If hiding columns left the focus on an invisible column, focus moves to
                        ' the first visible column that accepts focus.
                        If Not .FocusedColumn Is Nothing Then
                            If .FocusedColumn.VisibleIndex < 0 Then
                                Dim gc As DevExpress.XtraGrid.Columns.GridColumn
                                For Each gc In .VisibleColumns
                                    If gc.OptionsColumn.AllowFocus = True Then
                                        .FocusedColumn = gc
                                        Exit For
                                    End If
                                Next
                            End If
                        End If

                        ' Set the Gridview columns alignment
                        UIHelper.XtraGridViewSetAllGridColumnAlignsByDataType(Me.GridView)

                        ' Auto width is switched off so BestFitColumns can size each column to its
                        ' content. The user's saved layout is applied last, so it overrides all of
                        ' this.
                        .OptionsView.ColumnAutoWidth = False
                        .BestFitColumns()

                        ' Load and apply any user specific columns layouts to suit this grid if there are any
                        Me.LoadGridLayout(mSysArgs)
                    End If
                End With
            Catch ex As Exception
                mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
            Finally
                Me.GridView.EndUpdate()
            End Try
        End If
    End Sub

#End Region ' Grid Handling

#Region " Object Event Handling "

    ''' <summary>
    ''' Listen to Object object change event messages and act if required
    ''' </summary>
    ''' <param name="ObjectType"></param>
    ''' <param name="Action"></param>
    ''' <param name="Values"></param>
    Private Sub objObjectEvents_evtObjectChanged(ByVal ObjectType As String, ByVal Action As Interfaces.IObjectEvents.zalbeRexAction, ByVal Values As Object) Handles objObjectEvents.evtObjectChanged

        ' Events are ignored once the control is disposed and while HandleGridSave runs, because
        ' those saves raise events for rows the grid already holds.
        Try
            If (Me.IsDisposed()) Then Exit Sub
            If (GridUpdateInProgress) Then Exit Sub

            Select Case ObjectType

                Case "ReportCriteriaControlFilterArgument"

                    Select Case Action

                        Case IObjectEvents.zalbeRexAction.Add, IObjectEvents.zalbeRexAction.Update

                            ' Added or updated records cause a reload only when the grid is
                            ' read-only.
                            If Not GridEditable Then CheckForChangesAndRefreshData(Values, "")

                        Case IObjectEvents.zalbeRexAction.Remove

                            With gvList
                                ' Example: with 10 rows and the focus on handle 9, removing that
                                ' row leaves 9 rows, so the focus is clamped to handle 8. With the
                                ' focus on handle 3, it stays at 3, which is now the row that
                                ' followed the deleted one.
                                Dim focusedRowHandle As Int32 = .FocusedRowHandle

                                ' Remove deleted records from the grid
                                BaseRowRemoveById(Values, "")

                                ' Set focus on next logical record so I can hit Delete repeatedly to delete a range of records
                                If focusedRowHandle > (.RowCount - 1) Then
                                    focusedRowHandle = .RowCount - 1 ' Deleted the last record so set focus to the last record now
                                End If
                                .SelectRow(focusedRowHandle)
                            End With

                        Case IObjectEvents.zalbeRexAction.Enforce

                            CheckForChangesAndRefreshData()

                        Case Else ' rObjectAction.ThrowAway (Do nothing)


                    End Select
            End Select

        Catch ex As Exception
            mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    Private Sub objObjectEvents_evtSendMessage(ByVal MessageId As Long, ByVal Message As Object) Handles objObjectEvents.evtSendMessage

    End Sub

#End Region ' Object Event Handling

#Region " Printing "

    ''' <summary>
    ''' Builds the criteria line shown on printouts from the combo texts, e.g. "Report=X;   User=Y;
    ''' User Group=Z;   ", with a separator after every item, including the last.
    ''' </summary>
    Private Function GetReportCriteria() As String
        Dim rc As String = ""
        rc &= "Report=" & Trim(CmbReportCriteriaControlID.Text) & ";   "
        rc &= "User=" & Trim(CmbAppUserID.Text) & ";   "
        rc &= "User Group=" & Trim(CmbAppUserGroupID.Text) & ";   "
        Return rc
    End Function

    Public Overrides Sub PrintGrid(ByVal previewFirst As Boolean)

        Dim args As New BeforeGridPrintEventArguments()

        Dim Landscape As Boolean

        Try
            args.Title = "Report Criteria Control Filter Argument List"
            args.SubTitle = ""
            args.Criteria = GetReportCriteria()
            args.UserName = Me.mSysArgs.AppUserName
            args.FooterText = ""
            ' Columns.Count includes hidden columns, so a grid of six columns prints in landscape
            ' even if only four are visible.
            Landscape = (GridView.Columns.Count > 4)
            args.Landscape = Landscape

            BasePrintGrid(previewFirst, args)

        Catch ex As Exception
            mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
        End Try

    End Sub

#End Region '  Printing

#Region " deleted values maintainence "

    ''' <summary>
    ''' Reactivates soft-deleted records. A list of keys must be a List(Of Object), and each key
    ''' must be a Guid.
    ''' </summary>
    Private Sub ReportCriteriaControlFilterArgumentListControl_ReactivateDeleted(value As Object) Handles MyBase.ReactivateDeleted
        Try
            With BusinessObject
                If TypeOf value Is IList Then
                    For Each itm In CType(value, List(Of Object))
                        .ReActivateRecord(CType(itm, Guid))
                    Next
                Else
                    .ReActivateRecord(CType(value, Guid))
                End If
            End With
        Catch ex As Exception
            mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    ''' <summary>
    ''' This handler provides the list refresh after DeleteRecordShow moves the DeletedDate cutoff.
    ''' Like the combo handlers below, it refreshes only while AutoRefreshOnFilterChanged is on,
    ''' which LoadListControls switches off while it resets values.
    ''' </summary>
    Private Sub ReportCriteriaControlFilterArgumentListControl_DeletedDateChanged(ByVal value As Date) Handles MyBase.DeletedDateChanged
        Try
            If (AutoRefreshOnFilterChanged) Then RefreshData()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

#End Region ' deleted values maintainence

#Region " Control Handling "

    Private Sub CmbReportCriteriaControlID_EditValueChanged(sender As Object, e As System.EventArgs) Handles CmbReportCriteriaControlID.EditValueChanged
        Try
            If (AutoRefreshOnFilterChanged) Then RefreshData()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub CmbAppUserID_EditValueChanged(sender As Object, e As System.EventArgs) Handles CmbAppUserID.EditValueChanged
        Try
            If (AutoRefreshOnFilterChanged) Then RefreshData()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub CmbAppUserGroupID_EditValueChanged(sender As Object, e As System.EventArgs) Handles CmbAppUserGroupID.EditValueChanged
        Try
            If (AutoRefreshOnFilterChanged) Then RefreshData()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

#Region " Form level Business Object handling "

    ''' <summary>
    ''' Works the same way as AppUser, but for the selected report criteria control. Guid.Empty
    ''' resets the cached object with AddNew, and any other value opens that record.
    ''' </summary>
    Public ReadOnly Property ReportCriteriaControl() As ReportCriteriaControl
        Get
            If (mReportCriteriaControl Is Nothing) Then
                mReportCriteriaControl = New ReportCriteriaControl(mSysArgs)
                mReportCriteriaControl.AddNew()
            End If
            With mReportCriteriaControl
                If (Not CType(.ID, Guid) = Me.ReportCriteriaControlID) Then
                    If Me.ReportCriteriaControlID = Guid.Empty Then
                        .AddNew()
                    Else
                        Dim result = .OpenRecord(Me.ReportCriteriaControlID)
                        If (Not result.Result = IMethodResult.MethodResultStatus.Success) Then
                            mReportCriteriaControl = Nothing
                            Throw New ApplicationException("Unable to open ReportCriteriaControl record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return mReportCriteriaControl
        End Get
    End Property


#End Region ' Form level Business Object handling

#End Region ' Control Handling


End Class
