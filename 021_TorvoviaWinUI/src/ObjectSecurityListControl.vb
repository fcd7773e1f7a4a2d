Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Views
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraEditors.DXErrorProvider

''' <summary>
''' Lists ObjectSecurity records. Inline edits are saved through HandleGridSave, and form edits go
''' through ObjectSecurityEdit. The grid follows object-changed events. The attribute keeps the
''' control out of the designer toolbox.
''' </summary>
<System.ComponentModel.ToolboxItem(False)>
Public Class ObjectSecurityListControl


#Region "Init Functions"
    ''' <summary>
    ''' Initialises the control and its properties
    ''' </summary>
    ''' <param name="businessObject"></param>
    Public Overloads Sub Init(ByVal businessObject As ObjectSecurity)
        If businessObject Is Nothing Then Throw New ArgumentNullException("businessObject")
        ' Both checks run before any state is stored, so a failed Init leaves the control
        ' unchanged.
        If businessObject.SysArgs Is Nothing Then Throw New NullReferenceException("SysArgs property of business object is not set")

        ' This is set before InitCommon, which creates a new ObjectSecurity only when none is set,
        ' so the caller's object is kept.
        Me.BusinessObject = businessObject
        InitCommon(businessObject.SysArgs)
    End Sub
    Protected Overrides Sub InitCommon(ByVal sysArgs As ISystemArguments)
        mSysArgs = sysArgs                                  'Store application parameters object

        objObjectEvents = mSysArgs.ObjectEvents

        If BusinessObject Is Nothing Then BusinessObject = New ObjectSecurity(sysArgs)

        ' This flag also drives the permanent-delete wording and argument in DeleteRecordShow.
        Me.AllowEnforcedDelete = sysArgs.CoreApp.CurrentAppUser.IsTorvoviaUser

        LoadListControls()

        If EnableAutoDataLoading Then
            ' Initial grid layout 
            RefreshData()
        End If
    End Sub
#End Region

#Region "Component properties that link to the code in the parent class BaseListControl"
    ''' <summary>
    ''' The business object that this User control represents.
    ''' </summary>
    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Property BusinessObject As ObjectSecurity
        Get
            Dim obj = DataObject()
            ' Nothing is returned when the base DataObject holds another type, so callers must
            ' handle Nothing.
            If TypeOf (obj) Is ObjectSecurity Then
                Return DataObject()
            Else
                Return Nothing
            End If
        End Get
        Set(ByVal value As ObjectSecurity)
            DataObject = value
            If Not value Is Nothing Then
                With value
                    ' Rebuild datarow maps each time business object is set
                    .DataRowMapReset()
                    ' These mappings turn business field names into grid column names. Validation
                    ' uses them to place errors on columns.
                    .DataRowMapAdd("ObjectSecurityId", "ID")
                    .DataRowMapAdd("ConcurTimeStamp", "Concur Time Stamp")
                End With
            End If
        End Set
    End Property

#End Region

#Region "Form Load / Open:  Creation of All objects and initialisation"

    Public Sub LoadListControls()
        Dim autoRefresh As Boolean
        autoRefresh = Me.AutoRefreshOnFilterChanged
        ' The flag is turned off and straight back on. Any filter setup placed between these lines
        ' runs without triggering a refresh.
        Me.AutoRefreshOnFilterChanged = False
        Me.AutoRefreshOnFilterChanged = autoRefresh
    End Sub

    Private Sub ObjectSecurityListControl_FetchGridArguments(sender As Object, gridRefreshArgs As GridRefreshArguments) Handles MyBase.FetchGridArguments
        Dim filterArgs As New ObjectSecurity.FilterArguments

        gridRefreshArgs.FilterArgs = filterArgs
    End Sub
    ''' <summary>
    ''' Refresh the data grid with latest read from the database
    ''' </summary>
    Public Overrides Sub RefreshData()
        ' Refresh is skipped while HandleGridSave is writing rows.
        If GridUpdateInProgress Then Exit Sub
        Try
            If Not GridView Is Nothing Then
                ' Columns are cleared only when no saved layout is loaded, so they are rebuilt
                ' from the new data. AfterRefreshData then hides and sizes them under the same
                ' condition.
                If Not CustomLayoutLoaded Then
                    With GridView
                        .Columns.Clear()
                    End With
                End If
            End If
            MyBase.RefreshData()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Public Function SaveChanges() As Boolean
        ' Returns False when any row fails to load, validate or save.
        Return HandleGridSave()
    End Function

#End Region

#Region "Object Maintenance (Add, Change, Delete)"

    ''' <summary>
    ''' Add or edit an Object Security record
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Public Overrides Sub EditRecordShow(ByVal sender As Object, ByVal e As EditRecordShowArguments)
        Try
            Dim edtObjectSecurityEdit As ObjectSecurityEdit                             'Declare temporary ObjectSecurity entry Edit form object
            Dim ObjectSecurityId As Integer
            Dim defaultValues As List(Of DefaultValue) = New List(Of DefaultValue)


            ' ObjectSecurityId keeps its default of 0 on this path and is passed to OpenForm for a
            ' new record.
            If e.KeyValues Is Nothing Then                                          'If new record is to be created
                edtObjectSecurityEdit = New ObjectSecurityEdit(mSysArgs)        'Create new ObjectSecurity Edit object
                edtObjectSecurityEdit.SourceGridView = GridView                         'Set the default list this Add/Edit is associated with
                edtObjectSecurityEdit.OpenForm(ObjectSecurityId, defaultValues)                       'Show ObjectSecurity Edit form
                edtObjectSecurityEdit.UIHasErrors()                                 'Report any duplicate forms that could not disallowed
            Else                                                                    'Else existing ObjectSecurity is being edited
                ' Only the first key of a list is opened. Any other selected ids are ignored.
                If TypeOf (e.KeyValues) Is System.Collections.IList Then
                    Dim list As System.Collections.IList = e.KeyValues
                    ObjectSecurityId = CInt(list.Item(0))
                Else
                    ObjectSecurityId = CInt(e.KeyValues)
                End If

                Dim formObj As Form
                ' An edit form already open for the same id is restored and brought forward
                ' instead of opening a second copy.
                For Each formObj In System.Windows.Forms.Application.OpenForms
                    If formObj.Name = "ObjectSecurityEdit" AndAlso Not formObj.IsDisposed Then
                        edtObjectSecurityEdit = formObj
                        If CInt(edtObjectSecurityEdit.ID) = ObjectSecurityId Then
                            With edtObjectSecurityEdit
                                .SourceGridView = GridView                       'Set the default list this Add/Edit is associated with
                                If .WindowState = FormWindowState.Minimized Then .WindowState = FormWindowState.Normal 'If minimised, restore window
                                .Visible = True                                 'Ensure form is visible
                                .BringToFront()                                 'Bring form to front
                            End With
                            Return                                              'Return - ObjectSecurity Edit form has been bought to the front
                        End If
                    End If
                Next

                edtObjectSecurityEdit = New ObjectSecurityEdit(mSysArgs)        'Create new ObjectSecurity Edit object
                edtObjectSecurityEdit.SourceGridView = GridView                         'Set the default list this Add/Edit is associated with
                edtObjectSecurityEdit.OpenForm(ObjectSecurityId, defaultValues)                       'Show ObjectSecurity Edit form
            End If
        Catch ex As Exception
            mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    Public Overrides Sub DeleteRecordShow(ByVal sender As Object, ByVal e As DeleteRecordShowArguments)
        Const Caption As String = "Delete Object Security Record"

        Dim id As Object
        Dim ids As List(Of Object)

        ' When KeyValues is a list it must be a List(Of Object) at runtime, because the assignment
        ' converts it. A single key is wrapped in a one-item list.
        If TypeOf (e.KeyValues) Is System.Collections.IList Then
            ids = e.KeyValues
            If ids.Count = 0 Then
                MessageBoxShow("No records have been selected", "Delete Object Security record(s)", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If
        Else
            ids = New List(Of Object)
            ids.Add(e.KeyValues)
        End If

        Dim msg As String = ""
        ' The same condition is passed as the last argument of DeleteRecordsByIds, so the
        ' PERMANTLY wording appears exactly when that argument is True.
        If (Me.AllowEnforcedDelete AndAlso Not Me.HideDeleted()) Then
            msg = "Do you want to PERMANTLY "
        End If

        If MessageBoxShow(msg & "Delete the " & ids.Count.ToString & " selected Object Security record(s)?", "Delete Object Security Records",
                        MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.No Then Exit Sub

        Dim delResult As IMethodResult
        ' Every id is checked before anything is deleted. An error message, a declined warning or
        ' a failed check ends the whole delete with nothing removed. Ids for which RecordExists is
        ' False skip the check but are still passed to DeleteRecordsByIds.
        For Each id In ids
            If BusinessObject.RecordExists(id) Then                               'If the record is not new
                delResult = BusinessObject.DeleteRecordOK(id)                       'Check if the record as any references to it in the database.
                Select Case delResult.Result
                    Case IMethodResult.MethodResultStatus.Success
                    Case IMethodResult.MethodResultStatus.Warning
                        If Len(delResult.ErrorMessage) > 0 Then                             'If there is a reason which prevents the deletion
                            MessageBoxShow(delResult.ErrorMessage, Caption, MessageBoxButtons.OK, MessageBoxIcon.Information)
                            Exit Sub                                                        'Exit subroutine
                        End If

                        If MessageBoxShow("Warning: " & vbCrLf & delResult.WarningMessage & vbCrLf & "Continue ?", "Remove Object Security Record",
                                        MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then Exit Sub
                    Case Else
                        mSysArgs.ShowErr(Me, delResult)
                        Exit Sub
                End Select
            End If
        Next

        Try
            ' Every exit after CacheStart ends in CacheDrop on failure or exception, or in
            ' CacheCommit on success.
            objObjectEvents.CacheStart()

            delResult = BusinessObject.DeleteRecordsByIds(ids.ToArray, False, True, Me.AllowEnforcedDelete And Not Me.HideDeleted())

            If delResult.Result <> IMethodResult.MethodResultStatus.Success Then
                objObjectEvents.CacheDrop()
                mSysArgs.ShowErr(Me, delResult)
                Exit Sub
            End If

            mSysArgs.ObjectEvents.ObjectChanged(Me.BusinessObject.GetType().Name, IObjectEvents.zalbeRexAction.TheObjectWasDeleted, ids)
            System.Threading.Thread.Sleep(1000)

            objObjectEvents.CacheCommit()

            If UsesDeletedDate() And HideDeleted() Then
                DeletedDate = mSysArgs.GetServerDate()
            End If

        Catch ex As Exception
            objObjectEvents.CacheDrop()
            mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)
        End Try
    End Sub

#End Region

#Region "Grid Events"
    Private Sub ObjectSecurityListControl_InitNewRow(sender As Object, e As InitNewRowEventArgs) Handles MyBase.InitNewRow
        Try
            ' InitDataRow runs first, so the -1 parent key written after it is not replaced by its
            ' defaults.
            Dim row As System.Data.DataRow = CType(sender, DevExpress.XtraGrid.Views.Base.ColumnView).GetDataRow(e.RowHandle)

            BusinessObject.InitDataRow(row)
            If Len(ParentKeyColumnName) > 0 Then
                row(ParentKeyColumnName) = -1
            End If
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

#End Region

#Region "Grid Validation / Save Handling"
    Public Overrides Sub OnValidateGridRow(view As GridView, row As DataRow, e As ValidateRowEventArgs)
        Try
            ' Uniqueness is tested below against the grid's own rows through FetchListTestUnique.
            BusinessObject.SkipDbUniquesness = True
            ' Old markers are cleared first so that a row fixed since the last attempt loses its
            ' earlier errors.
            view.ClearColumnErrors()
            row.ClearErrors()
            Dim methodResult As IMethodResult = BusinessObject.OpenDataRow(row)                      'Load business object from grid row
            If methodResult.Result <> IMethodResult.MethodResultStatus.Success Then
                e.Valid = False
                e.ErrorText = methodResult.ErrorMessage
                Exit Sub
            End If

            Dim validateRecordResults As List(Of IValidateRecordResult) = BusinessObject.ValidateRecord()                       'Validate row

            If BusinessObject.FetchListTestUnique(gridDatasource, row) = False Then
                validateRecordResults.Add(New ValidateRecordResult("ObjectSecurityId", "Record already exists."))
            End If

            If validateRecordResults.Count > 0 Then
                e.Valid = False
                Dim errorMessage As String = ""
                Dim view_column As String
                ' Each result must be a ValidateRecordResult, because the loop converts from the
                ' interface.
                For Each validationResult As ValidateRecordResult In validateRecordResults
                    ' Business field names are converted with the map built in the BusinessObject
                    ' setter, e.g. ObjectSecurityId becomes ID.
                    view_column = BusinessObject.GetDataRowMapFieldName(validationResult.FieldName)             'Convert from field name to grid column name
                    If Not view.Columns(view_column) Is Nothing Then
                        ' A hidden column cannot show an error icon, so its message goes into the
                        ' row text instead. Visible columns get a per-column warning.
                        If view.Columns(view_column).VisibleIndex < 0 Then                              'If the offending column is not visible in the grid then report it
                            errorMessage &= validationResult.ErrorMessage & vbCrLf
                        Else
                            view.SetColumnError(view.Columns(view_column), validationResult.ErrorMessage, ErrorType.Warning)  'Default, Critical, Information, None, Warning
                        End If
                    Else
                        errorMessage &= validationResult.ErrorMessage & vbCrLf
                    End If
                Next
                ' This text can be empty when every error was placed on a visible column. e.Valid
                ' is still False in that case.
                e.ErrorText = errorMessage
                row.RowError = errorMessage
            Else                                                                    'If the row passed validation
                e.ErrorText = ""
                e.Valid = True
            End If
        Catch ex As Exception
            e.Valid = False
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Updated the underlying datasource with changes from the grid
    ''' </summary>
    ''' <returns>True if all changes are updated OK</returns>
    ''' <remarks></remarks>
    Public Overrides Function HandleGridSave() As Boolean
        Dim gridTable As DataTable = Nothing

        Dim saveResult As IMethodResult
        Dim dataTypeName As String
        Try
            ' RefreshData and the object-changed handler both return early while this flag is set,
            ' so events from this save do not reload the grid mid-loop. Finally clears the flag on
            ' every return path.
            GridUpdateInProgress = True                                             'Set to disable row change and data change events whilst grid load changes are being made
            dataTypeName = Grid.DataSource.GetType.Name
            ' The datasource is matched by type name only, so a class derived from DataTable or
            ' DataView has a different name and is rejected here.
            Select Case dataTypeName
                Case "DataTable"
                    gridTable = Grid.DataSource
                Case "DataView"
                    gridTable = CType(Grid.DataSource, DataView).Table                  'Get datatable underlying the view on the grid
                Case Else
                    mSysArgs.ShowErr(Me, "Grid Datasource is not able to be saved! (non Datatable)")
                    Return False
            End Select

            If Not gridTable Is Nothing Then                                        'If there is a datatable
                ' An empty table starts no caching, and the function still returns True.
                If gridTable.Rows.Count > 0 Then                                        'And there are row in the datatable
                    objObjectEvents.CacheStart()                                        'Start object caching if multiple rows are to be stored

                    For Each Row As DataRow In gridTable.Rows                           'Loop through each row in the underlying data table
                        ' Only Added and Modified rows fall through to be saved.
                        Select Case Row.RowState
                            Case DataRowState.Added, DataRowState.Modified
                            Case DataRowState.Deleted
                                Continue For                                                'If the row is flagged for deletion there is no need to save it
                            Case Else                                                       'If there has been no changes to the row then do not attempt to save it
                                Continue For
                        End Select

                        saveResult = BusinessObject.OpenDataRow(Row)                        'Load the business object from the datarow
                        If saveResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            objObjectEvents.CacheDrop()
                            mSysArgs.ShowErr(Me, saveResult)
                            Return False
                        End If

                        ' Perform validation on each row
                        Dim validateEvent As ValidateRowEventArgs = New ValidateRowEventArgs(0, Row)      'Create argument to hold event data
                        ' Validation reloads the row into BusinessObject and sets
                        ' SkipDbUniquesness, so SaveRecord below saves the state that was just
                        ' validated. A failing row stops the loop and leaves the later rows
                        ' unsaved and still marked as changed.
                        OnValidateGridRow(Me.gvList, Row, validateEvent)                                    'Call event to validate grid row
                        If validateEvent.Valid = False Then         'If validation failed
                            objObjectEvents.CacheDrop()                                     'Drop object caching if multiple rows are to be stored

                            If Len(validateEvent.ErrorText) > 0 Then                        'Report informtion message if warning / information provided
                                mSysArgs.ShowErr(Me, validateEvent.ErrorText)
                            End If
                            Return False
                        End If


                        'Update from the current datasource row to the underlying dataset
                        saveResult = BusinessObject.SaveRecord()                            'Save the current object
                        Select Case saveResult.Result
                            Case IMethodResult.MethodResultStatus.Success
                                ' Update the grid's datasource to account for id and concurrency time stamp changes
                                If (Row.Item(0).Equals(BusinessObject.ID) = False) Then
                                    Row.Item(0) = BusinessObject.ID
                                End If
                                If (Row.Item("Concur Time Stamp").Equals(BusinessObject.ConcurTimeStamp) = False) Then
                                    Row.Item("Concur Time Stamp") = BusinessObject.ConcurTimeStamp
                                End If

                                ' The row is marked unchanged so that later saves skip it.
                                Row.AcceptChanges()                                         'Set grid row to not modified
                            Case Else
                                objObjectEvents.CacheDrop()                                     'Drop object caching if multiple rows are to be stored
                                mSysArgs.ShowErr(Me, saveResult)
                                Return False
                        End Select
                    Next                                                                'Updating next row

                    ' Rows still in Deleted state were skipped above. AcceptChanges removes them
                    ' from the table and marks every remaining row unchanged.
                    gridTable.AcceptChanges()

                    objObjectEvents.CacheObjectTypeCommit()                                     'Commit record as they have all been updated OK
                End If
            End If
            Return True                                                             'Report the grid updated OK
        Catch ex As Exception
            objObjectEvents.CacheDrop()
            mSysArgs.ShowErr(Me, ex)
        Finally
            GridUpdateInProgress = False                                            'Reset to enable row change and data change events whilst grid load changes are being made
        End Try
        Return False
    End Function

#End Region

#Region "AfterRefreshData"

    Private Sub ObjectSecurityListControl_AfterRefreshData(sender As Object) Handles MyBase.AfterRefreshData
        If Not Me.GridView Is Nothing Then                                      'If a grid has been defined
            If Not CustomLayoutLoaded Then                                      ' and it is not subject to previous settings being restored
                With Me.GridView
                    Try
                        ' EndUpdate sits in Finally so the grid repaints even when a step throws.
                        .BeginUpdate()                                                  'Don't update grid until changes have been applied
                        If .Columns.Count > 0 Then                                      'If there are columns in the grid

                            .Columns(0).Visible = False
                            ' The data must contain a Concur Time Stamp column. Otherwise the
                            ' lookup gives Nothing and the Catch below reports the exception.
                            .Columns("Concur Time Stamp").Visible = False
                            If GridEditable Then
                                For Each c As GridColumn In .Columns
                                    If c.Visible Then
                                        Dim fieldName As String = c.FieldName
                                        c.OptionsColumn.AllowEdit = True
                                    End If
                                Next
                            End If

                            Dim parentColName As String = Me.ParentKeyColumnName
                            VisibleColumnIndexesReset()                                             'Initialise all visible columns (to handle tabbing from control)

                            ' Hiding column 0 can leave focus on a hidden column. Focus then moves
                            ' to the first visible column that allows focus.
                            If Not .FocusedColumn Is Nothing Then
                                If .FocusedColumn.VisibleIndex < 0 Then                                 'If the first column is not visible in the grid
                                    For Each c As GridColumn In .VisibleColumns                 'Loop through visible column looking for a column which allows focus         
                                        If c.OptionsColumn.AllowFocus Then                  'If focus can be set to the column
                                            .FocusedColumn = c                              'Set the focus to the column specified
                                            Exit For                                        'Exit for loop as focus now set
                                        End If
                                    Next
                                End If
                            End If

                            UIHelper.XtraGridViewSetAllGridColumnAlignsByDataType(GridView)
                            ' Auto width is turned off so BestFitColumns can size each column to
                            ' its content. LoadGridLayout runs last so saved settings override the
                            ' fitted widths.
                            .OptionsView.ColumnAutoWidth = False
                            .BestFitColumns()
                            LoadGridLayout(mSysArgs)
                        End If
                    Catch ex As Exception
                        mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)
                    Finally
                        .EndUpdate()
                    End Try
                End With
            End If
        End If
    End Sub
#End Region


#Region "ObjectEvents"


    Private Sub objObjectEvents_evtObjectChanged(ByVal ObjectType As String, ByVal Action As IObjectEvents.zalbeRexAction, ByVal Values As Object) Handles objObjectEvents.evtObjectChanged
        'Data within related data set has changed to refresh this list control.
        Try
            ' Events can still arrive after the control is disposed, and during this control's own
            ' save. Both cases are ignored.
            If Me.IsDisposed Then Exit Sub
            If GridUpdateInProgress Then Exit Sub

            Select Case ObjectType
                ' Events are matched on the plain type name, so events for any other object type
                ' are ignored.
                Case "ObjectSecurity"                                               'ListControl's related object type has been changed
                    Select Case Action

                        Case IObjectEvents.zalbeRexAction.ANewObjectWasInserted, IObjectEvents.zalbeRexAction.AnExistingObjectWasUpdated 'New Object inserted or existing record updated

                            'Handling of Edit Form / List Control interactions
                            If GridEditable Then Exit Sub                               'Don't refresh data when inline editing

                            CheckForChangesAndRefreshData(Values, "") 'Values may be one or more ids

                        Case IObjectEvents.zalbeRexAction.TheObjectWasDeleted                   'Record(s) from underly table was removed

                            With gvList
                                ' The end row is clamped, e.g. with 10 rows and row 9 focused,
                                ' deleting it leaves RowCount 9, so 9 > 8 and focus moves to row
                                ' 8.
                                Dim rowHandle As Integer = .FocusedRowHandle        'Store the row handle of the currently focused row
                                BaseRowRemoveById(Values, "")
                                If rowHandle > .RowCount - 1 Then                   'If the deleted row was at the end of the list
                                    rowHandle = .RowCount - 1                       'Shift the focused row up one
                                End If
                                .SelectRow(rowHandle)                               'Set the highligts to the previously focused row
                            End With

                        Case IObjectEvents.zalbeRexAction.TheObjectsInTableHaveChanged
                            CheckForChangesAndRefreshData()

                    End Select
            End Select
        Catch ex As Exception
            mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    Private Sub objObjectEvents_evtSendMessage(ByVal MessageId As Long, ByVal Message As Object) Handles objObjectEvents.evtSendMessage

    End Sub
#End Region

#Region "Printing"

    Private Function GetReportCriteria() As String
        Return ""
    End Function

    Public Overrides Sub PrintGrid(ByVal previewFirst As Boolean)
        Dim args As New BeforeGridPrintEventArguments
        Try
            args.Title = "Object Security List"
            args.SubTitle = ""
            args.Criteria = GetReportCriteria()
            args.UserName = mSysArgs.AppUserName
            args.FooterText = ""

            ' Hidden columns are counted too, so any five or more columns give landscape.
            args.Landscape = (GridView.Columns.Count > 4)
            BasePrintGrid(previewFirst, args)
        Catch ex As Exception
            mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)
        End Try
    End Sub

#End Region

#Region "ListControlEvents"

    Private Sub ObjectSecurityListControl_ReactivateDeleted(value As Object) Handles MyBase.ReactivateDeleted
        Dim obj As ObjectSecurity = BusinessObject
        Dim id As Object

        Try
            If TypeOf (value) Is System.Collections.IList Then
                Dim ids As List(Of Object) = value
                For Each id In ids
                Next
            End If

        Catch ex As Exception
            mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    Private Sub ObjectSecurityListControl_DeletedDateChanged(value As Date) Handles MyBase.DeletedDateChanged
        Try
            ' Changing the deleted date reloads the list only when automatic refresh on filter
            ' change is on.
            If AutoRefreshOnFilterChanged Then RefreshData()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

#End Region

End Class
