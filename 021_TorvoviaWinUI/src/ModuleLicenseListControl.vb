Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports Torvovia.Core
Imports Torvovia.Interfaces

''' <summary>
''' Base ModuleLicenseListControl gridview user control class. Inherits from the generic Base List Control.
''' </summary>
Public Class ModuleLicenseListControl
    Inherits BaseListControl

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

#Region " Initialization "

    ''' <summary>
    ''' Initiates the form with essential service objects and business object
    ''' </summary>
    ''' <param name="businessObject">A concrete business class object</param>
    ''' <remarks></remarks>
    Public Overloads Sub Init(ByVal businessObject As ModuleLicense)

        'essential parameter checks
        If businessObject Is Nothing Then
            Throw New ArgumentNullException("businessObject")
        End If
        ' InitCommon dereferences SysArgs straight away, so it must be set before Init.
        If businessObject.SysArgs Is Nothing Then
            Throw New NullReferenceException("SysArgs property of business object is not set")
        End If

        'set our local business object
        Me.BusinessObject = businessObject

        'Then call our General Inits
        InitCommon(businessObject.SysArgs)

    End Sub

    Protected Overrides Sub InitCommon(ByVal sysArgs As Interfaces.ISystemArguments)

        mSysArgs = sysArgs

        'need to change these localised object references
        'as SysArgs could have been changed in the startup file.
        objObjectEvents = mSysArgs.ObjectEvents

        'General business object inits
        If BusinessObject Is Nothing Then
            ' A default business object is created only when Init has not already supplied one.
            Me.BusinessObject = New Torvovia.Core.ModuleLicense(sysArgs)
        End If

        'Allow Deleted Override ..... Only for Torvovia programmers !!!!!! 
        AllowEnforcedDelete = sysArgs.CoreApp.CurrentAppUser.IsTorvoviaUser

        ' Lookups are loaded before the first data refresh.
        LoadListControls()

        ''Refresh the grid data if required 
        If EnableAutoDataLoading Then
            ' With auto loading off, the grid stays empty until RefreshData is called.
            Me.RefreshData()
        End If

    End Sub

    ''' <summary>
    ''' Property returns BusinessObject of type Torvovia.Core.ModuleLicense
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <System.ComponentModel.Browsable(False)>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Overloads Property BusinessObject() As Torvovia.Core.ModuleLicense
        Get
            ' Returns Nothing whenever DataObject holds anything other than a ModuleLicense.
            If TypeOf Me.DataObject Is Torvovia.Core.ModuleLicense Then
                Return CType(Me.DataObject, Torvovia.Core.ModuleLicense)
            Else
                Return Nothing
            End If
        End Get
        Set(ByVal Value As Torvovia.Core.ModuleLicense)

            Me.DataObject = Value

            If (Value IsNot Nothing) Then

                With Value
                    ' The map links business property names to grid column names and is used when
                    ' placing validation errors on columns.
                    .DataRowMapReset()
                    .DataRowMapAdd("LicenseId", "ID")
                    .DataRowMapAdd("ConcurTimeStamp", "Concur Time Stamp")
                End With

            End If

        End Set
    End Property

#End Region

#Region " Loading Lookups and ComboBoxes "

    ''' <summary>
    ''' Loads the grid's ListControl EditorsRepository Lists
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub LoadListControls()

        ' The flag is saved and restored so that loading editors does not start a refresh on each
        ' filter change.
        Dim bTemp As Boolean = AutoRefreshOnFilterChanged
        AutoRefreshOnFilterChanged = False

        ' Load any grid Listcontrol Editors here ..........

        AutoRefreshOnFilterChanged = bTemp

    End Sub

#End Region

#Region " Fetch Data "

    Private Sub ModuleLicenseListControl_FetchGridArguments(sender As Object, gridRefreshArgs As GridRefreshArguments) Handles Me.FetchGridArguments

        'Here we are asking the BaseListControl if the user wants to see deleted records on screen.
        'If deleted records are to be shown, the wgv will return ALL records, else
        'if deleted records are to be hidden, the wgv will only return records where DeletedDate >= DeletedDate filter (which is Nothing (null) by default, and hence returns records where the DeletedDate is also Nothing)
        'Generally, Deleted records have a DeletedDate < the current date

        'If Hide then Only records which are NOT Deletd - On User Instruction

        Dim fArgs As New ModuleLicense.FilterArguments
        With fArgs

            ' The DeletedDate filter is added only when HideDeleted is False; otherwise FilterArgs
            ' carries no criteria.
            If Me.HideDeleted = False Then

                .DeletedDate(">=") = Me.DeletedDate

            End If

        End With

        ' Filter arguments are assigned on every fetch, even when they are empty.
        gridRefreshArgs.FilterArgs = fArgs

    End Sub

    Public Overrides Sub RefreshData()

        'Dont Refresh while in update
        If GridUpdateInProgress = True Then Exit Sub

        Try
            ' Columns are dropped when no custom layout is loaded, so AfterRefreshData rebuilds
            ' them in DataTable order and column 0 is the ID.
            If Not Me.GridView Is Nothing Then
                If Not Me.CustomLayoutLoaded Then
                    Me.GridView.Columns.Clear()
                End If
            End If

            MyBase.RefreshData()

        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try

    End Sub

#End Region

#Region "Save Data "

    Public Function SaveChanges() As Boolean

        ' Returns False if any row fails to load, validate or save.
        Return HandleGridSave()

    End Function

#End Region

#Region " Edit Record "

    Public Overrides Sub EditRecordShow(sender As Object, e As EditRecordShowArguments)

        Dim idToFind As Int32

        Try
            Dim fDefaults As New List(Of DefaultValue)

            ' No key values means a new record; idToFind stays 0 for OpenForm.
            If e.KeyValues Is Nothing Then

                Dim frmNewRec As ModuleLicenseEdit = New ModuleLicenseEdit(Me.mSysArgs)

                'New Record will be added to the grid so pass it as a reference
                frmNewRec.SourceGridView = Me.GridView

                'Ensure we tell edit form our default filter values that we must set on new record added
                frmNewRec.OpenForm(idToFind, fDefaults)

                frmNewRec.UIHasErrors()

            Else

                ' For a list of keys only the first one is opened.
                If TypeOf e.KeyValues Is IList Then
                    idToFind = CInt(CType(e.KeyValues, IList)(0))
                Else
                    idToFind = CInt(e.KeyValues)
                End If

                'seeif form already open and just set focus
                For Each frm As Form In Windows.Forms.Application.OpenForms
                    ' An open edit form for the same id is reused instead of opening a second one
                    ' for that record.
                    If frm.Name = "ModuleLicenseEdit" AndAlso Not frm.IsDisposed Then
                        Dim edit As ModuleLicenseEdit = CType(frm, ModuleLicenseEdit)
                        If CInt(edit.Id) = idToFind Then
                            With edit
                                'New Record will be added to the grid so pass it as a reference
                                .SourceGridView = Me.GridView

                                If .WindowState = FormWindowState.Minimized Then
                                    .WindowState = FormWindowState.Normal
                                End If
                                .Visible = True
                                .BringToFront()
                                ' This leaves the whole method, so no new form is created.
                                Exit Sub
                            End With
                        End If
                    End If
                Next
                'else not found so create new one
                Dim frmEdit As ModuleLicenseEdit = New ModuleLicenseEdit(Me.mSysArgs)

                'New Record will be added to the grid so pass it as a reference
                frmEdit.SourceGridView = Me.GridView

                frmEdit.OpenForm(idToFind, fDefaults)
            End If

        Catch ex As Exception
            mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)
        End Try

    End Sub

#End Region

#Region " Delete "

    Public Overrides Sub DeleteRecordShow(sender As Object, e As DeleteRecordShowArguments)

        Dim result As IMethodResult
        Dim idsToDelete As List(Of Object)

        Dim sTitle As String = "Delete Module License Record"

        'get the Ids into a list of object to delete 

        If TypeOf e.KeyValues Is IList Then
            idsToDelete = CType(e.KeyValues, List(Of Object))

            ' An empty selection only shows a warning and nothing is deleted.
            If idsToDelete.Count = 0 Then
                MessageBoxShow("No records have been selected", "Delete Module License record(s)", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If
        Else
            idsToDelete = New List(Of Object)
            idsToDelete.Add(e.KeyValues)
        End If


        Dim sMsg As String = ""
        ' The PERMANTLY wording appears under the same condition as the enforced delete flag
        ' passed to DeleteRecordsByIds.
        If Me.AllowEnforcedDelete AndAlso Me.HideDeleted = False Then
            sMsg = "Do you want to PERMANTLY "
        End If

        ' Button2 makes No the default answer.
        If Me.MessageBoxShow(sMsg & "Delete the " & idsToDelete.Count.ToString & " selected " &
        "Module License record(s)?", "Delete Module License Records", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then
            Exit Sub
        End If

        'Must test for existence as it may have already been deleted by "MakeChange"
        For Each id As Object In idsToDelete

            ' Ids that no longer exist are skipped here but are still passed to DeleteRecordsByIds
            ' below.
            If Me.BusinessObject.RecordExists(id) Then

                result = BusinessObject.DeleteRecordOK(id)

                ' Every id is checked before anything is deleted: an error, a validation message
                ' or a declined warning cancels the whole batch.
                Select Case result.Result
                    Case IMethodResult.MethodResultStatus.Success
                    Case IMethodResult.MethodResultStatus.SuccessWithWarning

                        'Warning (or vlidation failed) 
                        If Len(result.ErrorMessage) > 0 Then
                            MessageBoxShow(result.ErrorMessage, sTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
                            Exit Sub
                        Else
                            If MessageBoxShow("Warning: " & ControlChars.NewLine &
                                                result.WarningMessage & ControlChars.NewLine & "Continue ?", "Remove Module License Record",
                                                MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                                Exit Sub
                            End If
                        End If
                    Case Else
                        'show the error and exit
                        mSysArgs.ShowErr(Me, result)
                        Exit Sub
                End Select
            End If

        Next

        'Alert others Objects of pending change
        Try

            ' The cache is committed only after a successful delete and is dropped on a failed
            ' result or an exception.
            objObjectEvents.CacheStart()

            result = BusinessObject.DeleteRecordsByIds(idsToDelete.ToArray, False, True, Me.AllowEnforcedDelete And Not Me.HideDeleted)

            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                objObjectEvents.CacheDrop()
                mSysArgs.ShowErr(Me, result)
                Exit Sub
            Else

                ' Added so Listener can remove the right rows 
                mSysArgs.ObjectEvents.ObjectChanged(Me.BusinessObject.GetType.Name, Interfaces.IObjectEvents.zalbeRexAction.Delete, idsToDelete)
                ' This one-second pause runs on the UI thread, so the screen does not respond
                ' during it.
                Threading.Thread.Sleep(1000)
                objObjectEvents.CacheCommit()
                ' The new filter date comes from the server, not from the local clock.
                If Me.UsesDeletedDate And Me.HideDeleted = True Then

                    'On Deletion Set the Deleted Date as Has Changed 
                    Me.DeletedDate = Me.mSysArgs.GetServerDate()

                End If

            End If

        Catch ex As Exception
            objObjectEvents.CacheDrop()
            mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)
        End Try

    End Sub

#End Region

#Region " Grid Handlers "

    '''<summary>
    ''' Handled the InitNewRow event of the gridview 
    ''' as a given child list control represents one parent only
    ''' </summary>

    Private Sub ModuleLicenseListControl_InitNewRow(sender As Object, e As InitNewRowEventArgs) Handles Me.InitNewRow

        Try

            Dim row As System.Data.DataRow = CType(sender, GridView).GetDataRow(e.RowHandle)

            'default the businessObject DataRow to the New DataRow just added
            Me.BusinessObject.InitDataRow(row)

            ' Parent Key Column Name is the DataTable Column Associated with the sParentKeyIdPropertyName.
            ' The Parent Object itself (Which may have a different object name) has the ID PropertyName as sParentKeyIdPropertyName.
            ' Parent Object IdPropertyName often named as the ObjectsName & Id - eg "CourseId" for Course Object. The "IdPropertyName" differs from the
            ' Business Objects GetIdPropertyName which is always "Id"

            ' Here we are assigning the right parent key to the column in the grid whose property is sParentKeyIdPropertyNamee
            ' to the id of the current record in the parent view, in this case.

            If Len(Me.ParentKeyColumnName) > 0 Then
                row(Me.ParentKeyColumnName) = -1  'MUST SET -1 FOR NEW RECORD !
            End If

        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try

    End Sub

    Public Overrides Sub OnValidateGridRow(view As GridView, row As DataRow, e As ValidateRowEventArgs)

        Dim result As Interfaces.IMethodResult

        Dim _ValidationResults As List(Of Interfaces.IValidateRecordResult)

        Dim sFieldname As String
        Dim sMsg As String

        Try

            'Skip Unique indexes always when in a grid
            Me.BusinessObject.SkipDbUniquesness = True

            ' Errors from an earlier validation pass are cleared so only the current results are
            ' shown.
            view.ClearColumnErrors()

            row.ClearErrors()

            'SysArgs are passed by reference and owned by the caller
            result = BusinessObject.OpenDataRow(row)

            ' If the row cannot be loaded into the business object, validation stops here and the
            ' row is marked invalid.
            If result.Result <> Interfaces.IMethodResult.MethodResultStatus.Success Then
                e.Valid = False
                e.ErrorText = result.ErrorMessage
                Exit Sub
            End If

            _ValidationResults = BusinessObject.ValidateRecord()

            'do any unique tests not covered by business class
            'Remember, any violations will have already been caught here!
            'BusinessObject.SkipDbUniquesness is unique constraints on db resolved, so any failure here would then not be thrown on the DB
            If Not BusinessObject.FetchListTestUnique(CType(Me.GridDatasource, DataTable), row) Then
                ' "LicenseId" maps to the "ID" column, which is hidden after refresh, so this
                ' message ends up in the row error text.
                _ValidationResults.Add(New ValidateRecordResult("LicenseId", "Record already exists."))
            End If

            If _ValidationResults.Count > 0 Then
                'Add any errors to the grid view columns

                e.Valid = False

                sMsg = ""
                For Each err As ValidateRecordResult In _ValidationResults
                    sFieldname = Me.BusinessObject.GetDataRowMapFieldName(err.FieldName)
                    If Not view.Columns(sFieldname) Is Nothing Then
                        If view.Columns(sFieldname).VisibleIndex < 0 Then
                            sMsg = sMsg & err.ErrorMessage & ControlChars.NewLine
                        Else
                            view.SetColumnError(view.Columns(sFieldname), err.ErrorMessage, DevExpress.XtraEditors.DXErrorProvider.ErrorType.Warning)
                        End If
                    Else
                        sMsg = sMsg & err.ErrorMessage & ControlChars.NewLine
                    End If
                Next
                ' Errors for columns that are hidden or absent from the view are collected here;
                ' errors for visible columns appear only as column warnings.
                e.ErrorText = sMsg
                row.RowError = sMsg
            Else
                e.ErrorText = ""
                e.Valid = True
            End If

        Catch ex As Exception
            e.Valid = False
            mSysArgs.ShowErr(Me, ex)

        End Try

    End Sub

    Public Overrides Function HandleGridSave() As Boolean

        Dim result As IMethodResult
        Dim dt As DataTable = Nothing

        Try

            'do not act on cell changed/row validated events when saving
            'Allows Save Button to be acted on - set to false in AfterFormClose Handler
            Me.GridUpdateInProgress = True

            'stops TypeMisMatch error in FormClosing Handler
            Select Case Me.Grid.DataSource.GetType.Name
                Case "DataTable"
                    dt = CType(Me.Grid.DataSource, DataTable)
                Case "DataView"
                    ' For a DataView the whole underlying table is saved, including rows the view
                    ' currently filters out.
                    dt = CType(Me.Grid.DataSource, DataView).Table
                Case Else
                    mSysArgs.ShowErr(Me, "Grid Datasource is not able to be saved! (non Datatable)")
                    Return False
            End Select

            ' A missing or empty table returns True with nothing saved and no cache started.
            If (dt Is Nothing = False) AndAlso dt.Rows.Count > 0 Then

                objObjectEvents.CacheStart()

                'Process on a Row by Row Bases
                'ValidateRow calls OpenDataRow, which initiates the Business Objects
                'GridValidate also checks for uniqueness. Dup Keys are not checked by the
                'Business Object as it does not load other records from the database.

                For Each row As DataRow In dt.Rows

                    Select Case row.RowState
                        Case DataRowState.Added, DataRowState.Modified

                            result = BusinessObject.OpenDataRow(row)

                            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                                objObjectEvents.CacheDrop()
                                mSysArgs.ShowErr(Me, result)
                                Return False
                            End If


                            'Check for Dup records other than the unique keys
                            'Effectively calls OnValidateGridRow
                            Dim evalid As New ValidateRowEventArgs(0, row)
                            ' Calling the validator directly reopens the row in the business
                            ' object and runs the grid uniqueness test; rows that fail stop the
                            ' whole save.
                            OnValidateGridRow(Me.gvList, row, evalid)
                            If evalid.Valid = False Then
                                objObjectEvents.CacheDrop()
                                ' ErrorText can be empty when every error was placed on a visible
                                ' column, so nothing is shown here in that case.
                                If Len(evalid.ErrorText) > 0 Then mSysArgs.ShowErr(Me, evalid.ErrorText)
                                Return False
                            End If

                            'process the data 
                            result = BusinessObject.SaveRecord()

                            Select Case result.Result

                                Case IMethodResult.MethodResultStatus.Success

                                    'Update Primary Key if New record
                                    If row(0).Equals(BusinessObject.ID) = False Then
                                        row.Item(0) = BusinessObject.ID
                                    End If
                                    'and the Concur Timestamp 
                                    If row("Concur Time Stamp").Equals(BusinessObject.ConcurTimeStamp) = False Then
                                        row.Item("Concur Time Stamp") = BusinessObject.ConcurTimeStamp
                                    End If

                                    ' Each saved row is accepted at once, so if a later row fails,
                                    ' the rows already saved stay Unchanged and are not saved
                                    ' again on the next attempt.
                                    row.AcceptChanges()

                                Case Else
                                    objObjectEvents.CacheDrop()
                                    mSysArgs.ShowErr(Me, result)
                                    Return False
                            End Select
                    End Select

                Next

                ' AcceptChanges on the table also removes rows left in the Deleted state, even
                ' though the loop above only saves Added and Modified rows.
                dt.AcceptChanges()
                objObjectEvents.CacheObjectTypeCommit()

            End If

            Return True

        Catch ex As Exception
            objObjectEvents.CacheDrop()
            mSysArgs.ShowErr(Me, ex)
        Finally
            Me.GridUpdateInProgress = False
        End Try

        Return False

    End Function

    Private Sub ModuleLicenseListControl_AfterRefreshData(sender As Object) Handles Me.AfterRefreshData

        If Not Me.GridView Is Nothing Then
            ' Default column setup runs only when no saved custom layout exists.
            If Not Me.CustomLayoutLoaded Then

                Dim view As GridView = Me.GridView
                Try
                    view.BeginUpdate()

                    'Load the Grid Columns from the generated Datatable
                    If view.Columns.Count > 0 Then

                        'Standard actions 

                        'Hide the ID column
                        view.Columns(0).Visible = False
                        'Make columns hidden for deleted and concur times
                        view.Columns("Deleted Date").Visible = Not Me.HideDeleted
                        view.Columns("Concur Time Stamp").Visible = False

                        ' In an editable grid every visible column starts editable.
                        If Me.GridEditable Then
                            'Allow user to edit the visible fields by default
                            'Override in Descendents to stop edit of a field
                            For Each col As GridColumn In view.Columns
                                If col.Visible Then
                                    Dim sColumnName As String = col.FieldName
                                    col.OptionsColumn.AllowEdit = True
                                End If
                            Next
                        End If

                        'DON'T set Default VisibleIndexes in BaseList.designer.vb
                        Dim sParentKeyCol As String = Me.ParentKeyColumnName  'Event Handler fires this here !

                        'Resets all the Grid Visible Indexes to the column order
                        Me.VisibleColumnIndexesReset()

                        'Make sure first column is focusable ... in case
                        If Not view.FocusedColumn Is Nothing AndAlso view.FocusedColumn.VisibleIndex < 0 Then
                            For Each col As GridColumn In view.VisibleColumns
                                If col.OptionsColumn.AllowFocus Then
                                    view.FocusedColumn = col
                                    Exit For
                                End If
                            Next
                        End If


                        'set the column alignments for all columns
                        Dim vx As GridView = Me.GridView
                        UIHelper.XtraGridViewSetAllGridColumnAlignsByDataType(vx)
                        Me.GridView = vx

                        'One to try and stop the grid from losing the pasted PreviewColumn
                        view.OptionsView.ColumnAutoWidth = False
                        view.BestFitColumns()

                        ' The saved layout is applied after the defaults above, so it takes
                        ' precedence over them.
                        Me.LoadGridLayout(mSysArgs)

                    End If

                Catch ex As Exception
                    mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)
                Finally
                    ' EndUpdate runs in Finally so the view resumes painting even after an error.
                    view.EndUpdate()
                End Try

                view = Nothing

            End If
        End If

    End Sub

#End Region

#Region " Service Objects - Grids, Printing, Exporting, Profiling "

    ''' <summary>
    ''' respond to other object events - namely, change notifications
    ''' </summary>
    ''' <param name="objectType">The biz object type name that initiated the change</param>
    ''' <param name="Action">The type of action that was taken</param>
    ''' <param name="values">Usually an long array (IEnumerable Of Long) of id values</param>
    ''' <remarks>Event fired from the ObjectEvents class when any Object in the solution Changes</remarks>
    Private Sub objObjectEvents_evtObjectChanged(ObjectType As String, Action As Interfaces.IObjectEvents.zalbeRexAction, values As Object) Handles objObjectEvents.evtObjectChanged

        'Ony Refresh if Object == ModuleLicense

        Try

            If Me.IsDisposed Then Exit Sub

            ' Change notifications are ignored while a grid save is in progress.
            If GridUpdateInProgress = True Then Exit Sub

            Select Case ObjectType

                ' Only changes to ModuleLicense objects affect this grid.
                Case "ModuleLicense"

                    Select Case Action

                        Case IObjectEvents.zalbeRexAction.Insert, IObjectEvents.zalbeRexAction.Update

                            'If already in Edit mode - do not refresh the grid... EG Before Save.... It will be handled correctly before the AfterSaveEvent ala UpdateData in WinForm
                            If Me.GridEditable Then Exit Sub

                            CheckForChangesAndRefreshData(values, "")

                        Case IObjectEvents.zalbeRexAction.Delete

                            With gvList
                                Dim iRowHandle As Integer = .FocusedRowHandle

                                BaseRowRemoveById(values, "")

                                ' The focused position is kept after rows are removed, clamped to
                                ' the last remaining row.
                                If iRowHandle > .RowCount - 1 Then
                                    iRowHandle = .RowCount - 1
                                End If
                                .SelectRow(iRowHandle)
                            End With

                        Case IObjectEvents.zalbeRexAction.UpdateGrid
                            CheckForChangesAndRefreshData()

                    End Select

            End Select

        Catch ex As Exception
            mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)
        End Try

    End Sub

    Private Sub objObjectEvents_evtSendMessage(MessageId As Long, Message As Object) Handles objObjectEvents.evtSendMessage

    End Sub

#Region " Printing "

    Private Function GetReportCriteria() As String
        Return ""
    End Function

    Public Overrides Sub PrintGrid(ByVal previewFirst As Boolean)

        Dim PrintEventArgs As New BeforeGridPrintEventArguments
        'assume we are using the currently selected report style

        Try
            PrintEventArgs.Title = "Module License List"
            PrintEventArgs.SubTitle = ""
            PrintEventArgs.Criteria = GetReportCriteria()
            PrintEventArgs.UserName = mSysArgs.AppUserName
            PrintEventArgs.FooterText = ""
            'portrait if 4 columns or less
            PrintEventArgs.Landscape = Me.GridView.Columns.Count > 4
            MyBase.BasePrintGrid(previewFirst, PrintEventArgs)

        Catch ex As Exception
            mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)
        End Try

    End Sub

#End Region

#Region " HideDeleted CheckBox and ReActivate Record "

    ''' <summary>
    ''' Reactivates the deleted record(s) whose id(s) are passed in
    ''' </summary>
    ''' <param name="value">A single id or a list of ids</param>
    ''' <remarks></remarks>
    Private Sub ModuleLicenseListControl_ReactivateDeleted(ByVal value As Object) Handles Me.ReactivateDeleted

        Try

            ' Set the DeletedDate to null in the database via the businessobject
            Dim bs As Torvovia.Core.ModuleLicense = Me.BusinessObject

            If TypeOf value Is IList Then

                ' An exception on one id stops reactivation of the remaining ids.
                For Each id As Object In CType(value, List(Of Object))
                    bs.ReActivateRecord(CInt(id))
                Next

            Else
                bs.ReActivateRecord(CInt(value))
            End If

            bs = Nothing

        Catch ex As Exception
            mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Handles the DeletedDateChanged Event  - This Event on fires when the Hide Delete CheckBox has been checked/UnChecked
    ''' </summary>
    ''' <param name="value">The new Deleted Date filter value</param>
    ''' <remarks></remarks>
    Private Sub ModuleLicenseListControl_DeletedDateChanged(value As DateTime) Handles Me.DeletedDateChanged

        Try

            ' No refresh happens while AutoRefreshOnFilterChanged is off, as it is during
            ' LoadListControls.
            If AutoRefreshOnFilterChanged Then
                'refreshes the grid
                RefreshData()
            End If

        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try

    End Sub

#End Region

#End Region

End Class
