' Shows output subscription records in a DevExpress grid that can be filtered and edited, on top
' of BaseListControl and an OutputSubscription business object. A caller runs Init with that
' object, or InitCommon with only system arguments. Either path fills the four filter combos,
' resets them to empty and can then load data, and later combo changes refresh the grid while
' AutoRefreshOnFilterChanged is on. FetchGridArguments turns the non-zero filter values into fetch
' filters, and AfterRefreshData hides key and filtered columns and applies the layout. Grid edits
' are validated per row and written by HandleGridSave, and deletes go through DeleteRecordShow;
' both commit the shared object-events cache only on success and drop it on failure. Changes from
' elsewhere arrive in evtObjectChanged, which ignores them while GridUpdateInProgress is set
' during a save.
Imports System.ComponentModel
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports Torvovia.Core
Imports Torvovia.Interfaces

''' <summary>
''' ToolboxItem(False) keeps this control out of the designer toolbox, so it is placed and
''' configured from code through Init or InitCommon.
''' </summary>
<ToolboxItem(False)> _
Public Class OutputSubscriptionListControl
    Inherits BaseListControl

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Entry point for a caller that already holds an OutputSubscription. The object must carry
    ''' SysArgs, because InitCommon takes every service (object events, current user, combo loading)
    ''' from it.
    ''' </summary>
    Public Overloads Sub Init(businessObject As OutputSubscription)

        ' Both guards run before anything is assigned, so a bad argument leaves the control's
        ' earlier state untouched.
        If businessObject Is Nothing Then
            Throw New ArgumentNullException("businessObject")
        End If

        If businessObject.SysArgs Is Nothing Then
            Throw New NullReferenceException("SysArgs property of business object is not set")
        End If

        ' We have the business object to handle, before the form is show is the best time for this
        Me.BusinessObject = businessObject

        ' BusinessObject is set first, so InitCommon's Nothing check finds it and does not replace
        ' it with a fresh instance.
        Me.InitCommon(businessObject.SysArgs)
    End Sub

    ''' <summary>
    ''' Shared setup for both entry paths. The order matters: mSysArgs must be set before the
    ''' business object is built and the combos are loaded, and the combos must be reset before
    ''' RefreshData, because FetchGridArguments reads their values as filters.
    ''' </summary>
    Protected Overrides Sub InitCommon(sysArgs As ISystemArguments)
        mSysArgs = sysArgs

        ' Assigning objObjectEvents wires the Handles clauses of evtObjectChanged and
        ' evtSendMessage below to this event source.
        objObjectEvents = mSysArgs.ObjectEvents

        If Me.BusinessObject Is Nothing Then
            ' Without Init, a blank business object is built here so that fetch, validation and
            ' save always have an object to work with.
            Me.BusinessObject = New OutputSubscription(sysArgs)
        End If

        ' Permanent delete is offered only to users whose IsTorvoviaUser flag is set.
        AllowEnforcedDelete = sysArgs.CoreApp.CurrentAppUser.IsTorvoviaUser

        ' Fills and clears every filter combo with auto-refresh held off, so the load itself does
        ' not trigger several refreshes.
        LoadListControls()

        ' When auto loading is off, the grid stays empty until a caller runs RefreshData.
        If EnableAutoDataLoading Then
            Me.RefreshData()
        End If
    End Sub

#Region "Properties"

    ''' <summary>
    ''' Stored in the base class's DataObject. The getter returns Nothing when DataObject holds some
    ''' other type.
    ''' </summary>
    <Browsable(False)>
    <DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Property BusinessObject As OutputSubscription
        Get
            ' TryCast returns Nothing instead of throwing when the stored object is not an
            ' OutputSubscription.
            Return TryCast(DataObject, OutputSubscription)
        End Get
        Set(value As OutputSubscription)
            DataObject = value
            If value IsNot Nothing Then
                With value
                    ' Each assignment starts from a reset map and then adds two mappings.
                    ' OnValidateGridRow uses them to turn a business field name into a grid column
                    ' name; for example, a rule on "OutputSubscriptionId" is looked up as column
                    ' "ID".
                    .DataRowMapReset()
                    .DataRowMapAdd("OutputSubscriptionId", "ID")
                    ' "Concur Time Stamp" is also the column HandleGridSave writes the saved
                    ' timestamp into, so this mapping and that column name must stay in step.
                    .DataRowMapAdd("ConcurTimeStamp", "Concur Time Stamp")
                End With
            End If
        End Set
    End Property

#Region "Fields"

#Region "ReportCriteriaControlID Property"

    ''' <summary>
    ''' Reads and writes the combo directly, so this value is the filter the user currently sees. An
    ''' empty combo reads back as Guid.Empty, which means no selection.
    ''' </summary>
    <Browsable(False)>
    <DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Property ReportCriteriaControlID As Guid
        Get
            Dim mEditvalue As Object

            mEditvalue = CmbReportCriteriaControlID.EditValue
            If mEditvalue Is Nothing Then
                ' Returning Nothing from a Guid property yields Guid.Empty, the value the rest of
                ' the control treats as no selection.
                Return Nothing
            Else
                ' Any non-Nothing edit value must already be a Guid; anything else makes CType
                ' throw.
                Return CType(mEditvalue, Guid)
            End If
        End Get
        Set(ByVal Value As Guid)
            CmbReportCriteriaControlID.EditValue = Value
        End Set
    End Property

#End Region

#Region "ReportCriteriaControl Property"

    ''' <summary>
    ''' Cache for the lazily loaded record behind the selected report criteria control. It is reused
    ''' across reads and only reloaded when the selection changes.
    ''' </summary>
    Private mReportCriteriaControl As ReportCriteriaControl

    ''' <summary>
    ''' Returns a record in step with the combo. The cached object is kept when its ID matches the
    ''' selection, replaced by a blank new record when the selection is Guid.Empty, and otherwise
    ''' reopened by ID.
    ''' </summary>
    Public ReadOnly Property ReportCriteriaControl() As ReportCriteriaControl
        Get
            If mReportCriteriaControl Is Nothing Then
                mReportCriteriaControl = New ReportCriteriaControl(mSysArgs)
                ' A first-time object starts as a new blank record, so its ID can be compared
                ' below before any record has been opened.
                mReportCriteriaControl.AddNew()
            End If


            With mReportCriteriaControl
                ' Reloading only on a mismatch keeps repeated reads with the same selection from
                ' going back to the data store.
                If CType(.ID, Guid) <> ReportCriteriaControlID Then
                    If ReportCriteriaControlID = Guid.Empty Then
                        .AddNew()
                    Else
                        Dim mMethod As IMethodResult

                        mMethod = .OpenRecord(ReportCriteriaControlID)
                        If mMethod.Result <> IMethodResult.MethodResultStatus.Success Then
                            ' The cache is cleared before throwing, so the next read starts over
                            ' with a fresh object instead of reusing one left partly opened.
                            mReportCriteriaControl = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & mMethod.ErrorMessage)
                        End If
                    End If
                End If
            End With

            Return mReportCriteriaControl
        End Get
    End Property
#End Region

#Region "SubscriptionId Property"
    ''' <summary>
    ''' Unlike the other filters this one has no combo. It is set only by the caller, and 0, its
    ''' default, means no subscription filter.
    ''' </summary>
    Private _SubscriptionId As Integer = 0

    <Browsable(False)>
    <DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    <DefaultValue(0)>
    Public Property SubscriptionId As Integer
        Get
            Return _SubscriptionId
        End Get
        Set(value As Integer)
            _SubscriptionId = value
        End Set
    End Property
#End Region

#Region "DeliveryMethodId Property"

    ''' <summary>
    ''' Backed by the combo's edit value. An empty combo gives Nothing, which CType turns into 0,
    ''' the value treated everywhere here as no filter.
    ''' </summary>
    <Browsable(False)>
    <DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Property DeliveryMethodId As Integer
        Get
            Return CType(CmbDeliveryMethodId.EditValue, Integer)
        End Get
        Set(ByVal Value As Integer)
            CmbDeliveryMethodId.EditValue = Value
        End Set
    End Property

#End Region

#Region "DeliveryMethod Property"
    ''' <summary>
    ''' Cache for the delivery method record that matches the combo selection. It follows the same
    ''' lazy reload rules as ReportCriteriaControl.
    ''' </summary>
    Private mDeliveryMethod As DeliveryMethod
    Public ReadOnly Property DeliveryMethod() As DeliveryMethod
        Get
            ' On first use a blank new record is created, so the ID comparison below always has an
            ' object to read.
            If mDeliveryMethod Is Nothing Then
                mDeliveryMethod = New DeliveryMethod(mSysArgs)
                mDeliveryMethod.AddNew()
            End If

            With mDeliveryMethod
                If CInt(.ID) <> DeliveryMethodId Then
                    ' For an Integer, comparing with Nothing is a test for 0, so an empty combo
                    ' yields a blank new record instead of a lookup.
                    If DeliveryMethodId = Nothing Then
                        .AddNew()
                    Else
                        Dim mMethod As IMethodResult

                        mMethod = .OpenRecord(DeliveryMethodId)
                        If mMethod.Result <> IMethodResult.MethodResultStatus.Success Then
                            ' The cache is cleared on a failed open, so the next access rebuilds
                            ' it instead of returning a record in an unknown state.
                            mDeliveryMethod = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & mMethod.ErrorMessage)
                        End If
                    End If
                End If
            End With

            Return mDeliveryMethod
        End Get
    End Property
#End Region

#Region "DeliveryFormatId Property"

    ''' <summary>
    ''' Same pattern as DeliveryMethodId: an empty combo reads as 0, meaning no delivery format
    ''' filter.
    ''' </summary>
    <Browsable(False)>
    <DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Property DeliveryFormatId As Integer
        Get
            Return CType(CmbDeliveryFormatId.EditValue, Integer)
        End Get
        Set(ByVal Value As Integer)
            CmbDeliveryFormatId.EditValue = Value
        End Set
    End Property

#End Region

#Region "DeliveryFormat Property"
    ''' <summary>
    ''' Lazily loaded delivery format record, kept in step with DeliveryFormatId using the same
    ''' compare, new-or-open and reset-on-failure steps as DeliveryMethod.
    ''' </summary>
    Private mDeliveryFormat As DeliveryFormat
    Public ReadOnly Property DeliveryFormat() As DeliveryFormat
        Get
            If mDeliveryFormat Is Nothing Then
                mDeliveryFormat = New DeliveryFormat(mSysArgs)
                mDeliveryFormat.AddNew()
            End If

            With mDeliveryFormat
                If CInt(.ID) <> DeliveryFormatId Then
                    ' An ID of 0 gives a blank new record instead of an OpenRecord call.
                    If DeliveryFormatId = Nothing Then
                        .AddNew()
                    Else
                        Dim mMethod As IMethodResult

                        mMethod = .OpenRecord(DeliveryFormatId)
                        If mMethod.Result <> IMethodResult.MethodResultStatus.Success Then
                            mDeliveryFormat = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & mMethod.ErrorMessage)
                        End If
                    End If
                End If
            End With

            Return mDeliveryFormat
        End Get
    End Property
#End Region

#Region "DeliveryStatusId Property"

    ''' <summary>
    ''' An empty combo reads back as 0, meaning no delivery status filter.
    ''' </summary>
    <Browsable(False)>
    <DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Property DeliveryStatusId As Integer
        Get
            Return CType(CmbDeliveryStatusId.EditValue, Integer)
        End Get
        Set(ByVal Value As Integer)
            CmbDeliveryStatusId.EditValue = Value
        End Set
    End Property

#End Region

#Region "DeliveryStatus Property"
    ''' <summary>
    ''' Lazily loaded delivery status record, following the same cache-and-reload rules as the other
    ''' lookup properties.
    ''' </summary>
    Private mDeliveryStatus As DeliveryStatus
    Public ReadOnly Property DeliveryStatus() As DeliveryStatus
        Get
            If mDeliveryStatus Is Nothing Then
                mDeliveryStatus = New DeliveryStatus(mSysArgs)
                mDeliveryStatus.AddNew()
            End If

            With mDeliveryStatus
                If CInt(.ID) <> DeliveryStatusId Then
                    ' A DeliveryStatusId of 0 produces a blank new record.
                    If DeliveryStatusId = Nothing Then
                        .AddNew()
                    Else
                        Dim mMethod As IMethodResult

                        mMethod = .OpenRecord(DeliveryStatusId)
                        If mMethod.Result <> IMethodResult.MethodResultStatus.Success Then
                            ' The cache is dropped before the exception, so a later access retries
                            ' from scratch.
                            mDeliveryStatus = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & mMethod.ErrorMessage)
                        End If
                    End If
                End If
            End With

            Return mDeliveryStatus
        End Get
    End Property
#End Region

#End Region


#End Region

#Region "Methods"

#Region "LoadListControls Method"

    ''' <summary>
    ''' Can be called again to reload the lookup lists, for example with a different DeletedDate.
    ''' Every combo comes back cleared, so all filters return to none.
    ''' </summary>
    Public Sub LoadListControls()
        ' The caller's auto-refresh setting is saved and restored at the end, so each
        ' EditValueChanged handler below sees it turned off while the combos are filled and reset.
        Dim mSetting As Boolean = AutoRefreshOnFilterChanged

        AutoRefreshOnFilterChanged = False

        ' DeletedDate is passed to every loader, so the lookup lists follow the same deleted-date
        ' cut-off as the grid.
        ControlLoadsModule.CmbReportCriteriaControlIdLoad(mSysArgs,
                                                          CmbReportCriteriaControlID,
                                                          Constants.addItemIndex.None,
                                                          DeletedDate)
        ' Resetting after each load leaves no stale selection that could act as a filter on the
        ' next fetch.
        ReportCriteriaControlID = Guid.Empty

        ControlLoadsModule.CmbDeliveryMethodIdLoad(mSysArgs,
                                                   CmbDeliveryMethodId,
                                                   Constants.addItemIndex.None,
                                                   DeletedDate)
        DeliveryMethodId = 0

        ControlLoadsModule.CmbDeliveryFormatIdLoad(mSysArgs,
                                                   CmbDeliveryFormatId,
                                                   Constants.addItemIndex.None,
                                                   DeletedDate)
        DeliveryFormatId = 0

        ControlLoadsModule.CmbDeliveryStatusIdLoad(mSysArgs,
                                                   CmbDeliveryStatusId,
                                                   Constants.addItemIndex.None,
                                                   DeletedDate)
        DeliveryStatusId = 0

        ' Restoring the setting does not itself refresh; InitCommon decides that through
        ' EnableAutoDataLoading.
        AutoRefreshOnFilterChanged = mSetting

    End Sub

#End Region

#Region "Form moethods"

    ''' <summary>
    ''' Turns the current filter values into the FilterArguments the base fetch uses. Each zero ID
    ''' is left out, so it does not filter; for example, with only DeliveryMethodId set to 3, the
    ''' sole condition is DeliveryMethodId = 3.
    ''' </summary>
    Private Sub OutputSubscriptionListControl_FetchGridArguments(ByVal sender As Object, ByVal gridRefreshArgs As GridRefreshArguments) Handles MyBase.FetchGridArguments
        Dim mFilterArgs As New OutputSubscription.FilterArguments

        With mFilterArgs
            If SubscriptionId <> 0 Then .SubscriptionId("=") = SubscriptionId
            If DeliveryMethodId <> 0 Then .DeliveryMethodId("=") = DeliveryMethodId
            If DeliveryFormatId <> 0 Then .DeliveryFormatId("=") = DeliveryFormatId
            If DeliveryStatusId <> 0 Then .DeliveryStatusId("=") = DeliveryStatusId
            ' Deleted rows are requested only when they are shown. Rows whose DeletedDate is on or
            ' after the control's DeletedDate are then included.
            If Not HideDeleted Then .DeletedDate(">=") = DeletedDate
        End With

        gridRefreshArgs.FilterArgs = mFilterArgs
    End Sub

    ''' <summary>
    ''' Refresh grid data
    ''' </summary>
    Public Overrides Sub RefreshData()
        ' A refresh during HandleGridSave is skipped entirely, so the data table that is being
        ' saved row by row is not replaced.
        If Not GridUpdateInProgress Then
            Try
                ' Columns are cleared so the grid builds them again from the new data, and
                ' AfterRefreshData can apply its hiding and formatting to a fresh set. A loaded
                ' custom layout is left alone.
                If Me.GridView IsNot Nothing AndAlso Not CustomLayoutLoaded Then
                    Me.GridView.Columns.Clear()
                End If

                MyBase.RefreshData()
            Catch mException As Exception
                mSysArgs.ShowErr(Me, mException)
            Finally
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Public wrapper that returns HandleGridSave's result: True when all pending rows were saved
    ''' or none were pending.
    ''' </summary>
    Public Function SaveChanges() As Boolean
        Return HandleGridSave()
    End Function

    ''' <summary>
    ''' Confirms and deletes one or more records. Every ID is first checked with DeleteRecordOK, and
    ''' nothing is deleted if any check stops the process; the deletion itself then runs inside the
    ''' object-events cache.
    ''' </summary>
    Public Overrides Sub DeleteRecordShow(ByVal sender As Object, ByVal e As DeleteRecordShowArguments)
        Const cCaption As String = "Delete Output Subscription Record"
        Dim mMethod As IMethodResult

        ' / sender and and source object are not used
        Dim mRecordIDs As List(Of Object)

        ' A list of keys means a multi-row selection, and an empty list ends with a warning. Any
        ' other value is treated as a single key and wrapped in a one-item list.
        If TypeOf e.KeyValues Is IList Then
            mRecordIDs = CType(e.KeyValues, List(Of Object))

            If mRecordIDs.Count = 0 Then
                MessageBoxShowWarn("No records have been selected", "Delete Output Subscription record(s)")
                Exit Sub
            End If
        Else
            mRecordIDs = New List(Of Object)
            mRecordIDs.Add(e.KeyValues)
        End If

        Dim mSoftDelete As String = ""    ' So as to have a delete warning message but not the logic.
        ' The prompt gains the permanent wording under the same condition passed below as the
        ' enforced-delete flag. For example, with 3 records it reads "Do you want to PERMANENTLY
        ' Delete the 3 selected Output Subscription record(s)?".
        If AllowEnforcedDelete AndAlso Not HideDeleted Then mSoftDelete = "Do you want to PERMANENTLY "

        ' Any answer other than No goes ahead; No is also the default button.
        If MessageBoxShow(String.Format("{0} Delete the {1} selected Output Subscription record(s)?", mSoftDelete, mRecordIDs.Count.ToString), "Delete Output Subscription Records", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) <> Windows.Forms.DialogResult.No Then
            ' Firstly Validate for all 
            For Each mID As Object In mRecordIDs
                ' IDs with no existing record are skipped during checking but stay in the list
                ' passed to DeleteRecordsByIds.
                If BusinessObject.RecordExists(mID) Then
                    mMethod = BusinessObject.DeleteRecordOK(mID)
                    Select Case mMethod.Result
                        Case IMethodResult.MethodResultStatus.Success
                        ' OK carry on
                        Case IMethodResult.MethodResultStatus.FailWithWarning
                            ' A FailWithWarning that carries an error message stops the whole
                            ' delete. One with only a warning message lets the user choose whether
                            ' to go on with the remaining checks.
                            If Len(mMethod.ErrorMessage) > 0 Then
                                ' Critial Fail error - return now
                                MessageBoxShowInfo(mMethod.ErrorMessage, cCaption)
                                Exit Sub
                            Else
                                If MessageBoxShow(String.Format("Warning: {0} {1}{2} Continue ?", vbCrLf, mMethod.WarningMessage, vbCrLf), "Remove Output Subscription Record", MessageBoxButtons.YesNo, Windows.Forms.MessageBoxIcon.Question) = DialogResult.No Then
                                    Exit Sub
                                End If
                            End If
                        Case Else
                            MessageBoxShowErr(mMethod.ErrorMessage, "")
                            Exit Sub
                    End Select
                End If
            Next

            ' now delete - with caching 
            Try
                ' Notifications raised during the delete are cached, so they can be dropped on
                ' failure or committed together on success.
                objObjectEvents.CacheStart()

                ' The last argument repeats the PERMANENTLY condition from the prompt, so the
                ' delete mode matches what the user was asked.
                mMethod = BusinessObject.DeleteRecordsByIds(mRecordIDs.ToArray, False, True, AllowEnforcedDelete And Not HideDeleted)
                If mMethod.Result <> IMethodResult.MethodResultStatus.Success Then
                    objObjectEvents.CacheDrop()
                    mSysArgs.ShowErr(Me, mMethod)
                    Exit Sub
                Else
                    ' The Delete notification carries the full ID list. In evtObjectChanged this
                    ' kind of notification removes the matching rows from any list showing
                    ' OutputSubscription records.
                    mSysArgs.ObjectEvents.ObjectChanged(BusinessObject.GetType.Name, IObjectEvents.zalbeRexAction.Delete, mRecordIDs)
                    Threading.Thread.Sleep(1000)

                    ' notify before we ask the question, yes ?
                    objObjectEvents.CacheCommit()

                    If UsesDeletedDate And HideDeleted Then
                        ' After hiding deleted records, the DeletedDate filter moves to the
                        ' server's current time instead of the local clock.
                        DeletedDate = mSysArgs.GetServerDate
                    End If
                End If
            Catch mException As Exception
                objObjectEvents.CacheDrop()

                mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & System.Reflection.MethodBase.GetCurrentMethod.Name, mException)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Fills defaults into a row the user adds in the grid. InitDataRow runs first; the parent key
    ''' is then set to -1 and the active filter values are copied in, so the new row matches the
    ''' current filter.
    ''' </summary>
    Private Sub OutputSubscriptionListControl_InitNewRow(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.InitNewRowEventArgs) Handles MyBase.InitNewRow
        ' A new row has been added by the user, we  set any default values
        Try
            Dim mDataRow As DataRow = CType(sender, ColumnView).GetDataRow(e.RowHandle)
            BusinessObject.InitDataRow(mDataRow)

            If Len(ParentKeyColumnName) > 0 Then
                ' -1 is written into the parent key column whenever one is named; a filter value
                ' copied below into that same column replaces it.
                mDataRow(ParentKeyColumnName) = -1
            End If

            ' now set any default that you require, custom BO properties for example
            If SubscriptionId <> 0 Then mDataRow("SubscriptionId") = SubscriptionId
            ' For example, with Delivery Method 3 selected, a new row starts with DeliveryMethodId
            ' 3. A zero filter leaves the column as InitDataRow set it.
            If DeliveryMethodId <> Nothing Then mDataRow("DeliveryMethodId") = DeliveryMethodId
            If DeliveryFormatId <> Nothing Then mDataRow("DeliveryFormatId") = DeliveryFormatId
            If DeliveryStatusId <> Nothing Then mDataRow("DeliveryStatusId") = DeliveryStatusId

        Catch mException As Exception
            mSysArgs.ShowErr(Me, mException)
        End Try
    End Sub

    ''' <summary>
    ''' Validates a grid row by loading it into the shared business object and running its record
    ''' rules, plus a uniqueness test against the rows already in the grid. HandleGridSave also
    ''' calls it, so the same rules apply on save.
    ''' </summary>
    Public Overrides Sub OnValidateGridRow(ByVal view As DevExpress.XtraGrid.Views.Grid.GridView, ByVal row As System.Data.DataRow, ByVal e As DevExpress.XtraGrid.Views.Base.ValidateRowEventArgs)
        Try
            Dim mMethod As IMethodResult
            Dim mRules As List(Of IValidateRecordResult)
            Dim mErrorText As String

            ' The database uniqueness check is turned off on the business object, and the local
            ' grid table is checked instead by FetchListTestUnique below.
            BusinessObject.SkipDbUniquesness = True

            ' Errors from an earlier validation are cleared first, so only the current problems
            ' stay marked.
            view.ClearColumnErrors()
            row.ClearErrors()

            ' If the row cannot be loaded into the business object, that failure alone marks the
            ' row invalid and the rules are not run.
            mMethod = BusinessObject.OpenDataRow(row)

            If mMethod.Result <> IMethodResult.MethodResultStatus.Success Then
                e.Valid = False
                e.ErrorText = mMethod.ErrorMessage
                Exit Sub
            End If

            mRules = BusinessObject.ValidateRecord

            ' Repo check ?
            If Not BusinessObject.FetchListTestUnique(CType(GridDatasource, DataTable), row) Then
                mRules.Add(New ValidateRecordResult("OutputSubscriptionId", "Record already exists."))
            End If

            ' Each rule maps its field to a grid column. Visible columns get a warning marker;
            ' errors for hidden or missing columns are gathered into the row text. For example, a
            ' duplicate reported on "OutputSubscriptionId" maps to "ID", and it goes into the text
            ' when that column is hidden, as the first column is after a refresh.
            If mRules.Count > 0 Then
                e.Valid = False
                mErrorText = ""
                Dim mControlName As String
                For Each mRule As ValidateRecordResult In mRules
                    mControlName = BusinessObject.GetDataRowMapFieldName(mRule.FieldName)
                    If view.Columns(mControlName) IsNot Nothing Then
                        If view.Columns(mControlName).VisibleIndex < 0 Then
                            mErrorText &= mRule.ErrorMessage & vbCrLf
                        Else
                            view.SetColumnError(view.Columns(mControlName), mRule.ErrorMessage, DevExpress.XtraEditors.DXErrorProvider.ErrorType.Warning)
                        End If
                    Else
                        mErrorText &= mRule.ErrorMessage & vbCrLf
                    End If
                Next
                e.ErrorText = mErrorText
                ' The same text becomes the DataRow's RowError, so the row keeps its error after
                ' the grid's validation event has finished.
                row.RowError = mErrorText
            Else
                e.ErrorText = ""
                e.Valid = True
            End If

        Catch mException As Exception
            ' An exception marks the row invalid as well as being shown, so a failure inside
            ' validation cannot let the row pass.
            e.Valid = False
            mSysArgs.ShowErr(Me, mException)
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Saves every Added or Modified row of the grid's table through the business object and
    ''' returns True only when all of them succeed. The first failure drops the cache and returns
    ''' False; rows saved before it remain accepted, and rows after it keep their pending state.
    ''' </summary>
    Public Overrides Function HandleGridSave() As Boolean
        Dim mDataTable As DataTable = Nothing


        Try
            ' Set for the whole save, so RefreshData and evtObjectChanged do nothing while rows
            ' are written and accepted. The Finally block always clears it.
            GridUpdateInProgress = True

            Dim mMethod As IMethodResult

            ' The source type is matched by name: a DataTable is used directly, a DataView through
            ' its Table, and any other type is refused.
            Select Case Grid.DataSource.GetType.Name
                Case "DataTable"
                    mDataTable = CType(Grid.DataSource, DataTable)
                Case "DataView"
                    mDataTable = CType(Grid.DataSource, DataView).Table
                Case Else
                    mSysArgs.ShowErr(Me, "Grid Datasource is not able to be saved! (non Datatable)")
                    Return False
            End Select

            ' An empty table returns True without starting the cache.
            If mDataTable IsNot Nothing AndAlso mDataTable.Rows.Count > 0 Then
                objObjectEvents.CacheStart()

                For Each mDataRow As DataRow In mDataTable.Rows
                    ' Unchanged and Deleted rows are skipped, so only new or edited rows are saved
                    ' here.
                    Select Case mDataRow.RowState
                        Case DataRowState.Added, DataRowState.Modified
                            ' OK carry on
                        Case Else
                            Continue For
                    End Select

                    mMethod = BusinessObject.OpenDataRow(mDataRow)
                    If mMethod.Result <> IMethodResult.MethodResultStatus.Success Then
                        objObjectEvents.CacheDrop()
                        mSysArgs.ShowErr(Me, mMethod)
                        Return False
                    End If

                    Dim mArgs As New DevExpress.XtraGrid.Views.Base.ValidateRowEventArgs(0, CObj(mDataRow))
                    ' The row goes through the same checks as interactive editing; the arguments
                    ' object built here carries back the result.
                    OnValidateGridRow(gvList, mDataRow, mArgs)
                    If Not mArgs.Valid Then
                        objObjectEvents.CacheDrop()
                        If Len(mArgs.ErrorText) > 0 Then
                            mSysArgs.ShowErr(Me, mArgs.ErrorText)
                        End If
                        Return False
                    End If

                    mMethod = BusinessObject.SaveRecord()
                    Select Case mMethod.Result
                        Case IMethodResult.MethodResultStatus.Success
                            ' ok carry onwards
                            ' but we need to keep the righ id in the row, as it "should" be the next row to be saved
                            ' there may be rows after this one that are referencing this one

                            ' update the ID on the local row
                            If Not (mDataRow.Item(0).Equals(BusinessObject.ID)) Then
                                ' Column 0 receives the ID the save returned, so later rows in the
                                ' same pass that refer to this row find the stored key.
                                mDataRow.Item(0) = BusinessObject.ID
                            End If

                            ' this is the concurrency timestamp, sort of optimistic concurrency
                            ' we use this to tell other people updating this record that it has changed
                            If Not (mDataRow.Item("Concur Time Stamp").Equals(BusinessObject.ConcurTimeStamp)) Then
                                ' The new concurrency timestamp is copied back, so the next save
                                ' of this row is checked against the value just written.
                                mDataRow.Item("Concur Time Stamp") = BusinessObject.ConcurTimeStamp
                            End If

                            ' Each row is accepted as soon as it is saved, so a failure later in
                            ' the loop does not cause it to be saved again on the next attempt.
                            mDataRow.AcceptChanges()
                        Case Else
                            objObjectEvents.CacheDrop()
                            mSysArgs.ShowErr(Me, mMethod)
                            Return False
                    End Select
                Next

                ' Accepting the whole table afterwards also settles the Deleted and Unchanged rows
                ' the loop skipped.
                mDataTable.AcceptChanges()

                ' notify before we ask the question, yes ?
                objObjectEvents.CacheObjectTypeCommit()
            End If

            Return True
        Catch mException As Exception
            objObjectEvents.CacheDrop()
            mSysArgs.ShowErr(Me, mException)
        Finally
            GridUpdateInProgress = False
        End Try

        ' Reached only after an exception; the success path returns True from inside the Try.
        Return False
    End Function


    ''' <summary>
    ''' Hides and formats columns after each data load, unless a custom layout is loaded.
    ''' BeginUpdate here is paired with EndUpdate in the Finally block, so the view is released even
    ''' when a step throws.
    ''' </summary>
    Private Sub OutputSubscriptionListControl_AfterRefreshData(ByVal sender As Object) Handles MyBase.AfterRefreshData
        If Me.GridView IsNot Nothing AndAlso Not CustomLayoutLoaded Then
            Try
                With Me.GridView
                    .BeginUpdate()

                    Dim mHideColumnNameList As New List(Of String)

                    If .Columns.Count > 0 Then
                        ' The first column, the record key, is always hidden.
                        mHideColumnNameList.Add(.Columns(0).FieldName)

                        mHideColumnNameList.Add("ReportCriteriaControlID")
                        ' The raw ID columns are always hidden. A descriptive column is also
                        ' hidden when its filter is set, because every fetched row then has the
                        ' same value; for example, with a delivery method chosen, "Delivery
                        ' Method" is hidden.
                        If ReportCriteriaControlID <> Nothing Then
                            mHideColumnNameList.Add("Report Criteria Control")
                        End If
                        mHideColumnNameList.Add("DeliveryMethodId")
                        If DeliveryMethodId <> Nothing Then
                            mHideColumnNameList.Add("Delivery Method")
                        End If

                        mHideColumnNameList.Add("DeliveryFormatId")
                        If DeliveryFormatId <> Nothing Then
                            mHideColumnNameList.Add("Delivery Format")
                        End If
                        mHideColumnNameList.Add("DeliveryStatusId")
                        If DeliveryStatusId <> Nothing Then
                            mHideColumnNameList.Add("Delivery Status")
                        End If

                        mHideColumnNameList.Add("ReportCriteriaControlFilterArgumentID")

                        If HideDeleted Then
                            mHideColumnNameList.Add("Deleted Date")
                        End If

                        mHideColumnNameList.Add("Concur Time Stamp")

                        ' "Last Run" shows the abbreviated weekday, day, abbreviated month,
                        ' two-digit year, then 12-hour time with an AM/PM marker.
                        With .Columns("Last Run").DisplayFormat
                            .FormatType = DevExpress.Utils.FormatType.DateTime
                            .FormatString = "ddd dd MMM yy  hh:mm:ss tt"
                        End With

                        For Each mColumnName As String In mHideColumnNameList
                            UIHelper.DevExpressGrid.HideGridColumn(Me.GridView, mColumnName)
                        Next

                        ' In an editable grid, every column still visible after hiding is made
                        ' editable.
                        If GridEditable Then
                            Dim mColumn As DevExpress.XtraGrid.Columns.GridColumn
                            Dim mFieldName As String

                            For Each mColumn In .Columns
                                If mColumn.Visible Then
                                    mFieldName = mColumn.FieldName
                                    mColumn.OptionsColumn.AllowEdit = True
                                End If
                                mColumn = Nothing
                            Next
                        End If

                        ' When the list is shown under a parent record, both the parent key column
                        ' and its descriptive column are hidden.
                        Select Case ParentKeyColumnName
                            Case "SubscriptionId"
                                .Columns("SubscriptionId").Visible = False
                                .Columns("Subscription").Visible = False
                            Case "DeliveryMethodId"
                                .Columns("DeliveryMethodId").Visible = False
                                .Columns("Delivery Method").Visible = False
                            Case "DeliveryFormatId"
                                .Columns("DeliveryFormatId").Visible = False
                                .Columns("Delivery Format").Visible = False
                            Case "DeliveryStatusId"
                                .Columns("DeliveryStatusId").Visible = False
                                .Columns("Delivery Status").Visible = False
                        End Select

                        VisibleColumnIndexesReset()

                        ' If hiding left the focus on an invisible column, focus moves to the
                        ' first visible column that allows it.
                        If .FocusedColumn IsNot Nothing AndAlso .FocusedColumn.VisibleIndex < 0 Then
                            Dim mColumn As DevExpress.XtraGrid.Columns.GridColumn

                            For Each mColumn In .VisibleColumns
                                If mColumn.OptionsColumn.AllowFocus Then
                                    .FocusedColumn = mColumn
                                    Exit For
                                End If
                            Next
                        End If

                        UIHelper.XtraGridViewSetAllGridColumnAlignsByDataType(Me.GridView)

                        .OptionsView.ColumnAutoWidth = False
                        ' Columns are best-fitted with auto width off before the saved layout is
                        ' applied, so a stored layout can override these widths.
                        .BestFitColumns()
                        LoadGridLayout(Me.mSysArgs)
                    End If
                End With
            Catch mException As Exception
                mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & System.Reflection.MethodBase.GetCurrentMethod.Name, mException)
            Finally
                Me.GridView.EndUpdate()
            End Try
        End If
    End Sub

#End Region

#Region "Changed event"

    ''' <summary>
    ''' Handles change notifications for any object type but acts only on "OutputSubscription". A
    ''' call from another thread is passed back through Invoke to this same method on the UI thread.
    ''' </summary>
    Private Sub objObjectEvents_evtObjectChanged(ByVal ObjectType As String, ByVal Action As IObjectEvents.zalbeRexAction, ByVal Values As Object) Handles objObjectEvents.evtObjectChanged
        If Not Me.IsDisposed Then
            Try
                ' Notifications are ignored while this control is saving its own rows, so a reload
                ' cannot replace the table during the save.
                If GridUpdateInProgress Then Exit Sub

                If Me.InvokeRequired Then
                    Me.Invoke(New IObjectEvents.evtObjectChangedEventHandler(AddressOf objObjectEvents_evtObjectChanged), New Object() {ObjectType, Action, Values})
                Else
                    Select Case ObjectType
                        Case "OutputSubscription"
                            Select Case Action
                                Case IObjectEvents.zalbeRexAction.Add, IObjectEvents.zalbeRexAction.Update
                                    ' item added or updated, just refresh to get data from server
                                    If Me.GridEditable Then Exit Sub

                                    Me.CheckForChangesAndRefreshData(Values, "")
                                Case IObjectEvents.zalbeRexAction.Delete
                                    Dim mGridView As GridView = gvList
                                    Dim mFocussedRowHandle As Integer = mGridView.FocusedRowHandle

                                    ' After the deleted rows are removed, the old focus index is
                                    ' limited to the last remaining row; for example, with focus
                                    ' on row 4 of 5 and one row removed, 4 becomes 3. With no rows
                                    ' left it becomes -1.
                                    Me.BaseRowRemoveById(Values, "")
                                    If mFocussedRowHandle > mGridView.RowCount - 1 Then
                                        mFocussedRowHandle = mGridView.RowCount - 1
                                    End If

                                    mGridView.SelectRow(mFocussedRowHandle)
                                Case IObjectEvents.zalbeRexAction.ReloadList
                                    ' ReloadList checks the whole list instead of particular IDs.
                                    CheckForChangesAndRefreshData()
                            End Select ' Action 
                    End Select ' ObjectType 
                End If
            Catch mException As Exception
                mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & System.Reflection.MethodInfo.GetCurrentMethod().Name, mException)
            End Try
        End If
    End Sub
#End Region


#Region "SendMessage event"

    Private Sub objObjectEvents_evtSendMessage(ByVal MessageId As Long, ByVal Message As Object) Handles objObjectEvents.evtSendMessage
        If Me.IsDisposed = False Then

        End If
    End Sub
#End Region

#Region "Printing Report Criteria"

    ''' <summary>
    ''' Builds the criteria line printed on reports from each combo's display text, trimmed. Every
    ''' entry, including the last, ends with a semicolon and three spaces, for example "Delivery
    ''' Method=" followed by the shown method name.
    ''' </summary>
    Private Function GetReportCriteria() As String
        Dim mTempString As String = ""

        mTempString = mTempString & "Report Criteria Control=" & Trim(CmbReportCriteriaControlID.Text) & ";   "
        mTempString = mTempString & "Delivery Method=" & Trim(CmbDeliveryMethodId.Text) & ";   "
        mTempString = mTempString & "Delivery Format=" & Trim(CmbDeliveryFormatId.Text) & ";   "
        mTempString = mTempString & "Delivery Status=" & Trim(CmbDeliveryStatusId.Text) & ";   "
        Return mTempString
    End Function

    ''' <summary>
    ''' Fills the print header and hands it to the base printing routine, with the title, the filter
    ''' criteria and the current user name.
    ''' </summary>
    Public Overrides Sub PrintGrid(ByVal previewFirst As Boolean)
        Dim args As New BeforeGridPrintEventArguments()
        Try
            args.Title = "Output Subscription List"
            args.SubTitle = ""
            args.Criteria = GetReportCriteria()
            args.UserName = Me.mSysArgs.AppUserName
            args.FooterText = ""
            ' The count includes hidden columns, so a grid with 5 columns prints in landscape even
            ' if fewer are visible.
            args.Landscape = Me.GridView.Columns.Count > 4
            MyBase.BasePrintGrid(previewFirst, args)
        Catch ex As Exception
            mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Reactivates one record or a list of them. Each key must convert to Integer, and keys are
    ''' processed one at a time in list order.
    ''' </summary>
    Private Sub OutputSubscriptionListControl_ReactivateDeleted(value As Object) Handles MyBase.ReactivateDeleted
        ' Reactivate Parent record
        Try
            Dim mBusinessObject As OutputSubscription

            mBusinessObject = Me.BusinessObject

            If TypeOf value Is IList Then
                Dim mRecordIDs As List(Of Object) = CType(value, List(Of Object))

                For Each mKeyValue As Object In mRecordIDs
                    ' If converting or reactivating any key throws, the remaining keys are not
                    ' processed.
                    mBusinessObject.ReActivateRecord(CType(mKeyValue, Integer))
                Next
            Else
                mBusinessObject.ReActivateRecord(CType(value, Integer))
            End If

            mBusinessObject = Nothing
        Catch mException As Exception
            mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & System.Reflection.MethodBase.GetCurrentMethod.Name, mException)
        End Try
    End Sub

    ''' <summary>
    ''' DeletedDate is a filter like the combos, so a change to it reloads the grid under the same
    ''' AutoRefreshOnFilterChanged rule.
    ''' </summary>
    Private Sub OutputSubscriptionListControl_DeletedDateChanged(value As DateTime) Handles MyBase.DeletedDateChanged
        ' Hide deleted changed
        Try
            If Me.AutoRefreshOnFilterChanged Then
                Me.RefreshData()
            End If
        Catch mException As Exception
            mSysArgs.ShowErr(Me, mException)
        End Try
    End Sub

    ''' <summary>
    ''' Each combo change refreshes only while AutoRefreshOnFilterChanged is on, which
    ''' LoadListControls turns off while resetting the combos.
    ''' </summary>
    Private Sub CmbReportCriteriaControlID_EditValueChanged(sender As Object, e As EventArgs) Handles CmbReportCriteriaControlID.EditValueChanged
        Try
            If Me.AutoRefreshOnFilterChanged Then
                Me.RefreshData()
            End If
        Catch mException As Exception
            mSysArgs.ShowErr(Me, mException)
        End Try
    End Sub

    ''' <summary>
    ''' Same auto-refresh rule as the other filter combos.
    ''' </summary>
    Private Sub CmbDeliveryMethodId_EditValueChanged(sender As Object, e As EventArgs) Handles CmbDeliveryMethodId.EditValueChanged
        Try
            If Me.AutoRefreshOnFilterChanged Then
                Me.RefreshData()
            End If
        Catch mException As Exception
            mSysArgs.ShowErr(Me, mException)
        End Try
    End Sub

    ''' <summary>
    ''' Same auto-refresh rule as the other filter combos.
    ''' </summary>
    Private Sub CmbDeliveryFormatId_EditValueChanged(sender As Object, e As EventArgs) Handles CmbDeliveryFormatId.EditValueChanged
        Try
            If Me.AutoRefreshOnFilterChanged Then
                Me.RefreshData()
            End If
        Catch mException As Exception
            mSysArgs.ShowErr(Me, mException)
        End Try
    End Sub

    ''' <summary>
    ''' Same auto-refresh rule as the other filter combos.
    ''' </summary>
    Private Sub CmbDeliveryStatusId_EditValueChanged(sender As Object, e As EventArgs) Handles CmbDeliveryStatusId.EditValueChanged
        Try
            If Me.AutoRefreshOnFilterChanged Then
                Me.RefreshData()
            End If
        Catch mException As Exception
            mSysArgs.ShowErr(Me, mException)
        End Try
    End Sub

    ''' <summary>
    ''' Opens an editor for the chosen record. With no key, a blank edit form opens with record 0. A
    ''' key that matches an edit form already open brings that form forward; record 0 starts the
    ''' subscription wizard instead; any other ID opens a new edit form.
    ''' </summary>
    Public Overrides Sub EditRecordShow(sender As Object, e As EditRecordShowArguments)
        Dim mRecordID As Integer = 0
        Dim mDefaultValues As List(Of DefaultValue)
        Dim mOutputSubscriptionEdit As OutputSubscriptionEdit

        Try
            mDefaultValues = New List(Of DefaultValue)

            ' The current report criteria control selection is passed as a default value for the
            ' new or edited record.
            mDefaultValues.Add(New DefaultValue("ReportCriteriaControlID", Me.ReportCriteriaControlID))

            If e.KeyValues Is Nothing Then
                mOutputSubscriptionEdit = New OutputSubscriptionEdit(mSysArgs)
                mOutputSubscriptionEdit.SourceGridView = Me.GridView
                mOutputSubscriptionEdit.OpenForm(mRecordID, mDefaultValues)
                mOutputSubscriptionEdit.UIHasErrors()
            Else
                If TypeOf e.KeyValues Is IList Then
                    ' From a multi-row selection only the first key is edited.
                    mRecordID = CInt(CType(e.KeyValues, IList)(0))
                Else
                    mRecordID = CType(e.KeyValues, Integer)
                End If

                ' Open forms are searched by name and then by Id, so each record has at most one
                ' edit form opened through this path. A minimized form is restored and shown
                ' instead of a duplicate being created.
                For Each mForm As Form In System.Windows.Forms.Application.OpenForms
                    If mForm.Name = "OutputSubscriptionEdit" Then
                        If Not mForm.IsDisposed Then

                            mOutputSubscriptionEdit = CType(mForm, OutputSubscriptionEdit)
                            If CType(mOutputSubscriptionEdit.Id, Integer) = mRecordID Then
                                With mOutputSubscriptionEdit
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
                    End If
                Next

                If mRecordID = 0 Then
                    Dim mSubscriptionWizard As New SubscriptionWizard(mSysArgs)
                    mSubscriptionWizard.OpenForm()
                Else
                    mOutputSubscriptionEdit = New OutputSubscriptionEdit(mSysArgs)
                    mOutputSubscriptionEdit.SourceGridView = Me.GridView
                    mOutputSubscriptionEdit.OpenForm(mRecordID, mDefaultValues)
                End If
            End If
        Catch mException As Exception
            mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & System.Reflection.MethodBase.GetCurrentMethod.Name, mException)
        End Try
    End Sub

#End Region

End Class
