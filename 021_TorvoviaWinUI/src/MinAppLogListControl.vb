Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraPrinting
Imports Torvovia.Core
Imports Torvovia.Core.DapperBusinessObjects
Imports Torvovia.Core.DapperEntityModels
Imports Torvovia.Interfaces
Imports System.Reflection
Imports Torvovia.Interfaces.Constants

''' <summary>
''' List of App Log records filtered by user. Editing, deleting and enforced (permanent) delete are
''' turned on only for super administrators in InitCommon.
''' </summary>
Public Class MinAppLogListControl
    Inherits BaseDapperListControl

    ''' <summary>
    ''' Cached user record. The AppUser property reloads it whenever its ID no longer matches the
    ''' user filter.
    ''' </summary>
    Private mAppUser As AppUser


#Region "Constructors"
    'DO NOT delete the following initialization function or rename it
    'It is used by the Designer (VS) Version 7
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.

    End Sub

#End Region


#Region "Init"

    ''' <summary>
    ''' Initialises the control based on the information in the SystemArguments class
    ''' </summary>
    ''' <param name="businessObject"></param>
    ''' <remarks></remarks>
    Public Overloads Sub Init(ByVal businessObject As AppLogMin)
        ' Both checks run before anything is assigned, so a failed call leaves the control
        ' unchanged.
        If businessObject Is Nothing Then Throw New ArgumentNullException("businessObject")
        If businessObject.SysArgs Is Nothing Then Throw New NullReferenceException("SysArgs property of business object is not set")

        ' Assigned before InitCommon so that InitCommon keeps this object instead of creating a
        ' default one.
        Me.BusinessObject = businessObject

        Call InitCommon(businessObject.SysArgs)

    End Sub

    Protected Overrides Sub InitCommon(ByVal sysArgs As ISystemArguments)
        ' mSysArgs must be set before LoadListControls and RefreshData, which both use it.
        mSysArgs = sysArgs
        objObjectEvents = mSysArgs.ObjectEvents

        ' Only reached without an object when InitCommon is called without going through Init.
        If Me.BusinessObject Is Nothing Then
            'create the basic object and assign it to the DataObject property
            Me.BusinessObject = New AppLogMin(sysArgs, Nothing)
        End If

        'make grid readonly by setting these properties to false (default is true so don't need to do anything)
        Me.AllowEnforcedDelete = sysArgs.IsSuperAdminUser
        ' With this False, the DeletedDate update after a delete in DeleteRecordShow does not run.
        Me.UsesDeletedDate = False

        Me.ShowEditButton = sysArgs.IsSuperAdminUser
        Me.ShowDeleteButton = sysArgs.IsSuperAdminUser

        ' Filter controls are loaded before the first refresh so that the "all users" value (0) is
        ' in place when the filter arguments are built.
        Call LoadListControls()


        If Me.EnableAutoDataLoading Then Me.RefreshData()
    End Sub
#End Region

#Region "Properties"
    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Property BusinessObject As AppLogMin
        Get
            ' Returns Nothing when DataObject holds another type. The handlers below use
            ' BusinessObject without checking it.
            If TypeOf Me.DataObject Is AppLogMin Then
                Return DirectCast(Me.DataObject, AppLogMin)
            Else
                Return Nothing
            End If
        End Get
        Set(value As AppLogMin)
            Me.DataObject = value
        End Set
    End Property


    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Property AppUserID() As Integer
        Get
            ' CInt of Nothing gives 0, which everywhere in this control means "all users".
            Return CInt(CmbAppUserID.EditValue)
        End Get
        Set(ByVal Value As Integer)
            CmbAppUserID.EditValue = Value
        End Set
    End Property

    Public ReadOnly Property AppUser As AppUser
        Get
            ' Created on first use as a blank new record.
            If mAppUser Is Nothing Then
                'create a new componanent
                mAppUser = New AppUser(mSysArgs)
                mAppUser.AddNew()
            End If

            With mAppUser
                ' Loaded only when the filter changed, so repeated reads with the same user do not
                ' reopen the record.
                If CInt(.ID) <> AppUserID Then
                    'need to change the contents of the business objects

                    If AppUserID = 0 Then
                        'new record
                        .AddNew()
                    Else
                        'load a new
                        Dim retVal As IMethodResult
                        ' 0 gives a blank new record. Any other value is opened from the database.
                        retVal = .OpenRecord(AppUserID)
                        If retVal.Result <> IMethodResult.MethodResultStatus.Success Then
                            'terrible error that should never happen
                            mAppUser = Nothing
                            Throw New ApplicationException("Unable to open AppUser record. " & retVal.ErrorMessage)
                        End If
                    End If
                End If
            End With


            Return mAppUser

        End Get
    End Property

#End Region




#Region "List Control Loader routines"
    ''' <summary>
    ''' Loads the controls used to filter the list of values
    ''' </summary>
    Public Sub LoadListControls()
        ' Saved and restored around the load. Otherwise setting the combo would fire
        ' CmbAppUserID_EditValueChanged and refresh once per change.
        Dim autoRefreshOnFilterChangedOldValue As Boolean = Me.AutoRefreshOnFilterChanged

        'if loading the controls at runtime then make sure that the 
        'data is not automatically refreshed when the value is set.
        'data will only be refreshed when all of the data has been loaded
        'via the CheckForChangesAndRefreshData function
        Me.AutoRefreshOnFilterChanged = False

        ' Fills the user combo with an "All" entry, limited by DeletedDate.
        Call ControlLoadsModule.CmbAppUserIdLoad(mSysArgs, Me.CmbAppUserID, addItemIndex.All, Me.DeletedDate)

        ' 0 selects all users, so FetchGridArguments adds no user filter.
        Me.AppUserID = 0

        Me.AutoRefreshOnFilterChanged = autoRefreshOnFilterChangedOldValue
    End Sub


#End Region


#Region "ListControl Overrides"


    Private Sub AppLogListControl_FetchGridArguments(sender As Object, gridRefreshArgs As GridRefreshArguments) Handles Me.FetchGridArguments
        Dim dapperFilterArgs As IDapperFilterArguments = Me.BusinessObject.CreateFilterArguments

        ' A user condition is added only when a user is chosen. 0 returns every user's entries.
        If Me.AppUserID <> 0 Then dapperFilterArgs.Add("AppUserID", AppUserID, "=", "", "")

        gridRefreshArgs.DapperFilterArgs = dapperFilterArgs

    End Sub

    Public Overrides Sub RefreshData()
        ' Ignored while a grid update runs, so a refresh cannot replace rows that are being saved.
        If Me.GridUpdateInProgress Then Exit Sub

        Try
            'reset the column list so that the headings remain the same
            'before using the values passed to the control
            If Me.GridView IsNot Nothing Then
                ' Columns are cleared only without a custom layout, so AfterRefreshData rebuilds
                ' them from the new data. A loaded layout keeps its own columns.
                If Me.CustomLayoutLoaded = False Then
                    Me.GridView.Columns.Clear()
                End If
            End If

            MyBase.RefreshData()

        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try

    End Sub

    Public Function SaveChanges() As Boolean
        Return Me.HandleGridSave
    End Function


    ''' <summary>
    ''' Nothing in KeyValues opens a blank form with Id 0. Otherwise the entry is shown, reusing a
    ''' form already open for the same Id.
    ''' </summary>
    Public Overrides Sub EditRecordShow(ByVal sender As Object, ByVal e As EditRecordShowArguments)
        Const lMETHOD_NAME As String = "EditRecordShow"

        Dim frm As Form
        Dim editFrm As MinAppLogEdit
        Dim lId As Integer = 0

        Try
            'get the additional information required to edit a record
            'if the MasterRowKeyValue has not been specified then defult it from the filter setting
            Dim DefaultValues As New List(Of DefaultValue)
            ' A new entry gets the current user filter, or 0 when all users are shown.
            DefaultValues.Add(New DefaultValue("AppUserID", Me.AppUserID))


            If e.KeyValues Is Nothing Then
                'adding a new record
                editFrm = New MinAppLogEdit(mSysArgs)
                editFrm.SourceGridView = Me.GridView
                editFrm.OpenForm(lId, DefaultValues)

                editFrm.UIHasErrors()

            Else
                If TypeOf e.KeyValues Is IList Then
                    ' With several keys selected, only the first is opened.
                    lId = CInt(CType(e.KeyValues, IList)(0))
                Else
                    lId = CInt(e.KeyValues)
                End If

                For Each frm In System.Windows.Forms.Application.OpenForms
                    ' Open forms are matched by their Name, so only one edit form per Id is shown.
                    If frm.Name = "MinAppLogEdit" AndAlso Not frm.IsDisposed Then
                        editFrm = CType(frm, MinAppLogEdit)
                        If CInt(editFrm.Id) = lId Then
                            With editFrm
                                .SourceGridView = Me.GridView
                                'check if still minaimised and maximise the form if so
                                If .WindowState = FormWindowState.Minimized Then .WindowState = FormWindowState.Normal

                                .Visible = True
                                .BringToFront()
                            End With
                            'exit routine here because nothing else left to do
                            Exit Sub

                        End If
                    End If

                Next

                'form is not already open so create a new instance of form to view it
                editFrm = New MinAppLogEdit(mSysArgs)
                editFrm.SourceGridView = Me.GridView
                editFrm.OpenForm(lId, DefaultValues)

            End If

        Catch ex As Exception
            mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & MethodBase.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    Public Overrides Sub DeleteRecordShow(ByVal sender As Object, ByVal e As DeleteRecordShowArguments)
        Dim lMessage As String = "Delete App Log Record"
        Dim lRecords As List(Of Object)

        Dim ReturnValue As IMethodResult

        ' A list of keys comes from a multi-row selection. An empty list is refused before
        ' anything is asked.
        If TypeOf e.KeyValues Is IList Then
            lRecords = CType(e.KeyValues, List(Of Object))

            If lRecords.Count = 0 Then
                Me.MessageBoxShow("No records have been selected", "Delete App Log record(s)", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
        Else
            ' A single key is wrapped so the rest of the routine handles one list.
            lRecords = New List(Of Object)
            lRecords.Add(e.KeyValues)
        End If

        Dim prefix As String = ""
        ' The same condition sets EnforceDelete below, so the word PERMANTLY appears exactly when
        ' the delete is permanent. The default button is No.
        If Me.AllowEnforcedDelete AndAlso (Not Me.HideDeleted) Then prefix = "Do you want to PERMANTLY "
        If Me.MessageBoxShow(prefix & "Delete the " & lRecords.Count.ToString & " selected App Log record(s)?", "Delete App Log Records", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then
            Exit Sub
        End If


        '***************************************************************************
        'loop through selected ids and get message for each record before running sp
        For Each lId In lRecords
            ' Every record is checked before any is deleted. A refusal, an error or a "No" on a
            ' warning stops the whole batch, so nothing is deleted. Ids that no longer exist are
            ' skipped here but are still passed to DeleteRecordsByIds.
            If Me.BusinessObject.RecordExists(lId) Then
                'using deleted date - therefore do not force delete under any circumstances
                ReturnValue = Me.BusinessObject.DeleteRecordOk(lId, False)

                Select Case ReturnValue.Result
                    Case IMethodResult.MethodResultStatus.Success
                        'continue with delete

                    Case IMethodResult.MethodResultStatus.Warning
                        'this is just a warning that something references the record     
                        If Len(ReturnValue.ErrorMessage) > 0 Then
                            'cannot delete the selected record
                            Me.MessageBoxShow(ReturnValue.ErrorMessage, lMessage, MessageBoxButtons.OK, MessageBoxIcon.Information)
                            ' A warning that carries an error message blocks the delete without
                            ' asking.
                            Exit Sub
                        Else
                            'ask whether to continue with the delete
                            If Me.MessageBoxShow("Warning: " & Chr(13) & Chr(10) & ReturnValue.WarningMessage & Chr(13) & Chr(10) & "Continue ?", "Remove App Log Record", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                                Exit Sub
                            End If
                        End If

                    Case Else
                        mSysArgs.ShowErr(Me, ReturnValue)
                        Exit Sub

                End Select

            End If
        Next

        Try
            ' Object events are held from here. They are committed only after a successful delete
            ' and dropped on failure or exception.
            objObjectEvents.CacheStart()


            Me.BusinessObject.EnforceDelete = Me.AllowEnforcedDelete And (Not Me.HideDeleted)


            ReturnValue = Me.BusinessObject.DeleteRecordsByIds(lRecords.ToArray, False)

            If ReturnValue.Result <> IMethodResult.MethodResultStatus.Success Then
                objObjectEvents.CacheDrop()
                mSysArgs.ShowErr(Me, ReturnValue)
            Else
                ' Raises a Delete event with the deleted ids for every list listening to
                ' ObjectEvents.
                ' Raised as "AppLog", the name the AppLog lists match, so every list of these
                ' records drops the deleted rows.
                mSysArgs.ObjectEvents.ObjectChanged("AppLog", IObjectEvents.zalbeRexAction.Delete, lRecords)

                'introduced to ensure events have been processed review in 2021
                System.Threading.Thread.Sleep(1000)

                ' Only reached after DeleteRecordsByIds succeeded.
                objObjectEvents.CacheCommit()
                If Me.UsesDeletedDate And Me.HideDeleted Then
                    Me.DeletedDate = mSysArgs.GetServerDate
                End If

            End If

        Catch ex As Exception
            objObjectEvents.CacheDrop()
            mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & MethodBase.GetCurrentMethod.Name, ex)
        End Try

    End Sub


    Private Sub AppLogListControl_InitNewRow(sender As Object, e As InitNewRowEventArgs) Handles Me.InitNewRow
        Try
            Dim lDataRow As DataRow

            lDataRow = DirectCast(sender, ColumnView).GetDataRow(e.RowHandle)

            Me.BusinessObject.AddNew()

            If Len(Me.ParentKeyColumnName) > 0 Then
                ' -1 marks the entry as having no parent key yet when the control sits under a
                ' parent record.
                Me.BusinessObject.Model.AppLogId = -1
            End If


            ' New rows take the filtered user. With all users shown, the model's own value is
            ' kept.
            If Me.AppUserID <> 0 Then
                Me.BusinessObject.Model.AppUserID = Me.AppUserID
            End If

        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Public Overrides Sub OnValidateGridRow(ByVal view As GridView, ByVal row As DataRow, ByVal e As ValidateRowEventArgs)
    End Sub

    Public Overrides Function HandleGridSave() As Boolean
        '------------------------------------------------------------------------------
        'update database with the changes made to the grid
        '------------------------------------------------------------------------------

        Try
            Return True

        Catch ex As Exception
            objObjectEvents.CacheDrop()
            mSysArgs.ShowErr(Me, ex)
        Finally
            Me.GridUpdateInProgress = False
        End Try
        Return False

    End Function

#End Region

#Region "ListControlEvents"

    ''' <summary>
    ''' Columns are set up only without a custom layout. LoadGridLayout runs last, so a stored
    ''' layout overrides these defaults.
    ''' </summary>
    Private Sub AppLogListControl_AfterRefreshData(sender As Object) Handles Me.AfterRefreshData
        Const lMETHOD_NAME As String = "AppLogListControl_AfterRefreshData"
        Dim lFields As List(Of String)
        Dim lCol As GridColumn

        If Me.GridView IsNot Nothing Then
            If Me.CustomLayoutLoaded = False Then

                Try
                    With Me.GridView
                        .BeginUpdate()

                        lFields = New List(Of String)

                        '**************************************************************************************
                        '*
                        '* Set the properties of columns based on their datatype
                        '* Hide all key columns
                        '*
                        '**************************************************************************************
                        If .Columns.Count > 0 Then

                            ' The first column is taken as the key and hidden, together with the
                            ' concurrency stamp and user id. User is hidden only when one user is
                            ' filtered, since every row would show the same name.
                            lFields.Add(Me.GridView.Columns(0).FieldName)
                            lFields.Add("Concur Time Stamp")
                            lFields.Add("AppUserID")
                            If Me.AppUserID <> 0 Then
                                lFields.Add("User")
                            End If


                            Me.colCreatedDateTime.DisplayFormat.FormatString = "G"

                            '**************************************************************************************
                            '* 
                            '* Hide all columns that we want to hide
                            '* 
                            '**************************************************************************************
                            For Each field In lFields
                                Call UIHelper.DevExpressGrid.HideGridColumn(Me.GridView, field)
                            Next

                            '************************************************************************************************************
                            '* 
                            '* if editing the grid then set the allowedit property of all columns to true
                            '* 
                            '************************************************************************************************************
                            If Me.GridEditable Then

                                For Each lCol In .Columns
                                    If lCol.Visible Then
                                        'make the column editable
                                        Dim flds As String = lCol.FieldName
                                        lCol.OptionsColumn.AllowEdit = True
                                    End If

                                    lCol = Nothing
                                Next
                            End If

                            ' Under a user parent record, both user columns are hidden because
                            ' every row belongs to that user.
                            Select Case Me.ParentKeyColumnName
                                Case "AppUserID"
                                    Me.GridView.Columns("AppUserID").Visible = False
                                    Me.GridView.Columns("User").Visible = False

                            End Select

                            'loop through the remaining visible columns and 
                            'set their order
                            Call VisibleColumnIndexesReset()

                            '**************************************************************************************
                            '*
                            '* Set the focused column to the first column
                            '* if there is no focusedcolumn
                            '*
                            '**************************************************************************************

                            Dim lColumn As GridColumn


                            ' When the focused column has just been hidden, focus moves to the
                            ' first visible column that accepts it.
                            If Me.GridView.FocusedColumn IsNot Nothing AndAlso Me.GridView.FocusedColumn.VisibleIndex < 0 Then
                                For Each lColumn In Me.GridView.VisibleColumns
                                    If lColumn.OptionsColumn.AllowFocus Then
                                        Me.GridView.FocusedColumn = lColumn
                                        Exit For

                                    End If
                                Next
                            End If

                            'set the alignments of the columns based on their datatypes
                            Call UIHelper.XtraGridViewSetAllGridColumnAlignsByDataType(Me.GridView)

                            'do not automatically expand the columns
                            .OptionsView.ColumnAutoWidth = False
                            Call UIHelper.DevExpressGrid.FormatColumnAsDateTime(Me.GridView, "Created Date Time")

                            'load the grid layout from the string passed in or from the file
                            Call LoadGridLayout(mSysArgs)
                        End If
                    End With

                Catch ex As Exception
                    mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & MethodBase.GetCurrentMethod.Name, ex)
                Finally
                    ' Pairs BeginUpdate above even after an exception, so the grid is not left
                    ' frozen.
                    Me.GridView.EndUpdate()
                End Try

            End If



        End If

    End Sub

    Private Sub objObjectEvents_evtObjectChanged(ByVal ObjectType As String, ByVal Action As IObjectEvents.zalbeRexAction, ByVal Values As Object) Handles objObjectEvents.evtObjectChanged
        Const lMETHOD_NAME As String = "objObjectEvents_evtObjectChanged"

        Try
            ' Events can arrive after the control is closed, or while its own update is running.
            If Me.IsDisposed Then Exit Sub

            '09 mar 2012
            'if in the process of updating the grid then do not respond to changes to the data
            If Me.GridUpdateInProgress Then
                Exit Sub
            End If

            Select Case ObjectType
                Case "AppLog", "AppLogMin"
                    Select Case Action
                        Case IObjectEvents.zalbeRexAction.Add, IObjectEvents.zalbeRexAction.Changed

                            'do not refresh data if the grid is editable
                            If Me.GridEditable Then Exit Sub

                            'refresh data from the database
                            'if the changed record exists within the grid then update the record - otherwise do not do anything
                            'if the record does not exists in the grid then
                            '   refresh the grid only if in scroll mode
                            '   otherwise show a message to say that a new record has been created

                            Call CheckForChangesAndRefreshData(Values, "")

                        Case IObjectEvents.zalbeRexAction.Delete
                            '2 feb 2010
                            'this does not refresh the grid following a delete action
                            'this is ok in a paging environment but there are issues in a scroll grid because there
                            'is a blank row on the grid
                            'this needs to be investigated when the batch grid control has been altered to address
                            'the blank row and the automatic increase of rows that are being retrieved when in scroll mode

                            Dim rowIndex As Integer


                            ' Keeps the selection near the removed row.
                            With Me.gvList
                                'code to set the active index to be the active index of the previous record
                                rowIndex = .FocusedRowHandle

                                '? delete record from list of visible values
                                Call BaseRowRemoveById(Values, "")

                                'recalc row index
                                If rowIndex > .RowCount - 1 Then
                                    rowIndex = .RowCount - 1
                                End If

                                .SelectRow(rowIndex)
                            End With

                        Case IObjectEvents.zalbeRexAction.Reload
                            'refresh the data
                            Me.CheckForChangesAndRefreshData()

                    End Select
            End Select

        Catch ex As Exception
            mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & MethodBase.GetCurrentMethod.Name, ex)
        End Try

    End Sub

    Private Sub objObjectEvents_evtSendMessage(ByVal MessageId As Long, ByVal Message As Object) Handles objObjectEvents.evtSendMessage
        'handle messages
    End Sub
#End Region

#Region "Print Grid"

    Private Function GetReportCriteria() As String
        Dim lReportCriteria As String = ""


        ' Criteria text uses the shown combo text, so an "All" selection prints as such.
        lReportCriteria &= "User=" & Trim(Me.CmbAppUserID.Text) & ";   "


        Return lReportCriteria
    End Function

    Public Overrides Sub PrintGrid(ByVal previewFirst As Boolean)
        'define report print definition
        Dim args As New BeforeGridPrintEventArguments

        Const lMETHOD_NAME As String = "PrintGrid"

        Try
            With args
                .Title = "App Log List"
                .SubTitle = ""
                .Criteria = Me.GetReportCriteria
                .UserName = mSysArgs.AppUserName
                .FooterText = ""

                ' Columns.Count includes hidden columns. For example, the nine designer columns
                ' give landscape even when only five are visible.
                .Landscape = (Me.GridView.Columns.Count > 4)
            End With

            Call Me.BasePrintGrid(previewFirst, args)


        Catch ex As Exception
            mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & MethodBase.GetCurrentMethod.Name, ex)
        End Try
    End Sub


#End Region


    Private Sub AppLogListControl_ReactivateDeleted(ByVal value As Object) Handles Me.ReactivateDeleted
        Try
            With Me.BusinessObject
                If TypeOf value Is IList Then
                    For Each lId In CType(value, List(Of Object))
                    Next

                End If

            End With


        Catch ex As Exception
            mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & MethodBase.GetCurrentMethod.Name, ex)
        End Try


    End Sub

    ''' <summary>
    ''' Refreshes only when auto refresh is on. LoadListControls turns it off while it sets values.
    ''' </summary>
    Private Sub AppLogListControl_DeletedDateChanged(ByVal value As DateTime) Handles Me.DeletedDateChanged
        Try
            If Me.AutoRefreshOnFilterChanged Then
                Me.RefreshData()
            End If

        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Each change of user reloads the list unless auto refresh is off.
    ''' </summary>
    Private Sub CmbAppUserID_EditValueChanged(sender As Object, e As EventArgs) Handles CmbAppUserID.EditValueChanged
        Try
            If Me.AutoRefreshOnFilterChanged Then
                Me.RefreshData()
            End If

        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub
End Class
