' Shows ReportCriteriaControl records in a DevExpress grid built on BaseListControl. Init or
' InitCommon stores the system arguments and the shared object-events hub, sets the business
' object (which also sets its column map), then loads and optionally refreshes the data. Grid
' edits are checked row by row in OnValidateGridRow and written by HandleGridSave inside an
' object-events cache. Deletes go through DeleteRecordShow, which checks every record, deletes
' them as one batch and broadcasts RecordDeleted. Hub events keep the grid in step but are ignored
' while GridUpdateInProgress is set, so the control does not react to its own saves.
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports System.ComponentModel
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Columns

''' <summary>
''' ToolboxItem(False) keeps the control out of the designer toolbox; it is created in code and
''' needs Init before use.
''' </summary>
<ToolboxItem(False)> _
Public Class ReportCriteriaControlListControl
    Inherits BaseListControl

    ''' <summary>
    ''' Only builds the designer layout; mSysArgs and the business object stay unset until Init or
    ''' InitCommon runs.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

#Region "Grid nuts and bolts"
    ''' <summary>
    ''' Rejects a missing object with ArgumentNullException and a missing SysArgs with
    ''' NullReferenceException before any state is changed.
    ''' </summary>
    Public Overloads Sub Init(businessObject As ReportCriteriaControl)
        If businessObject Is Nothing Then Throw New ArgumentNullException("businessObject")

        If businessObject.SysArgs Is Nothing Then
            Throw New NullReferenceException("SysArgs property of business object is not set")
        End If

        ' Assigned before InitCommon, so InitCommon's Nothing check keeps this instance instead of
        ' creating a fresh one.
        Me.BusinessObject = businessObject

        InitCommon(businessObject.SysArgs)

    End Sub

    ''' <summary>
    ''' Order matters: mSysArgs must be set before the fallback business object, the permission flag
    ''' and RefreshData, since each of these reads it.
    ''' </summary>
    Protected Overrides Sub InitCommon(sysArgs As ISystemArguments)

        Me.mSysArgs = sysArgs
        ' The handlers below are bound with Handles objObjectEvents, so assigning this field is
        ' what connects evtObjectChanged and evtSendMessage to this control.
        Me.objObjectEvents = Me.mSysArgs.ObjectEvents

        If Me.BusinessObject Is Nothing Then
            ' Reached only when InitCommon is called without Init having supplied an object.
            Me.BusinessObject = New ReportCriteriaControl(sysArgs)
        End If

        ' Only an Torvovia user may delete permanently.
        Me.AllowEnforcedDelete = sysArgs.CoreApp.CurrentAppUser.IsTorvoviaUser

        LoadListControls()

        ' With auto loading off, the caller must call RefreshData itself before the grid shows
        ' rows.
        If Me.EnableAutoDataLoading Then RefreshData()

    End Sub

    ''' <summary>
    ''' Backed by DataObject; the getter returns Nothing whenever DataObject holds anything other
    ''' than a ReportCriteriaControl.
    ''' </summary>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    <Browsable(False)> _
    Public Property BusinessObject() As ReportCriteriaControl
        Get
            If TypeOf (Me.DataObject) Is ReportCriteriaControl Then
                Return CType(Me.DataObject, ReportCriteriaControl)
            Else
                Return Nothing
            End If
        End Get
        Set(value As ReportCriteriaControl)

            Me.DataObject = value

            If Not value Is Nothing Then
                With value
                    ' The map links property names to grid captions, for example ConcurTimeStamp
                    ' to "Concur Time Stamp". HandleGridSave and AfterRefreshData address that
                    ' caption directly, and OnValidateGridRow translates field names through
                    ' GetDataRowMapFieldName.
                    .DataRowMapReset()

                    .DataRowMapAdd("ReportCriteriaControlID", "ID")

                    .DataRowMapAdd("ConcurTimeStamp", "Concur Time Stamp")
                End With
            End If

        End Set
    End Property

    Public Sub LoadListControls()

        ' The flag is saved and restored so that filter values set between these lines cannot
        ' trigger RefreshData through DeletedDateChanged; it ends with its original value.
        Dim autoRefreshOnFilterChanged As Boolean = Me.AutoRefreshOnFilterChanged
        Me.AutoRefreshOnFilterChanged = False

        Me.AutoRefreshOnFilterChanged = autoRefreshOnFilterChanged

    End Sub

    ''' <summary>
    ''' Supplies the filter for each refresh. When deleted rows are shown, only those with
    ''' DeletedDate at or after the control's DeletedDate are requested; when they are hidden, no
    ''' deleted-date criterion is set here.
    ''' </summary>
    Private Sub ReportCriteriaControlListControl_FetchGridArguments(sender As Object, gridRefreshArgs As GridRefreshArguments) Handles Me.FetchGridArguments
        Dim gridArgs As New ReportCriteriaControl.FilterArguments

        With gridArgs

            If Not Me.HideDeleted Then .DeletedDate(">=") = Me.DeletedDate

        End With

        gridRefreshArgs.FilterArgs = gridArgs

    End Sub

    ''' <summary>
    ''' Skipped while HandleGridSave runs, so a reload cannot replace the DataTable being saved.
    ''' Errors are shown, not rethrown.
    ''' </summary>
    Public Overrides Sub RefreshData()

        If Not GridUpdateInProgress Then

            Try

                ' Columns are cleared only without a custom layout, so the base refresh builds
                ' them again and AfterRefreshData can apply the default layout.
                If Not Me.GridView Is Nothing AndAlso Me.CustomLayoutLoaded = False Then GridView.Columns.Clear()

                MyBase.RefreshData()


            Catch ex As Exception
                mSysArgs.ShowErr(Me, ex)

            End Try
        End If

    End Sub

    ''' <summary>
    ''' Returns True only when every added or modified row was validated and saved.
    ''' </summary>
    Public Function SaveChanges() As Boolean
        Return Me.HandleGridSave()
    End Function

    ''' <summary>
    ''' Nothing as KeyValues means a new record. Otherwise the first key is used, and an open edit
    ''' form already showing that Guid is restored and brought forward instead of opening a second
    ''' one.
    ''' </summary>
    Public Overrides Sub EditRecordShow(sender As Object, e As EditRecordShowArguments)
        Dim curForm As Form
        Dim ReportCriteriaControlEditForm As ReportCriteriaControlEdit
        Dim selRowID As Guid
        Dim defaultValues As List(Of DefaultValue)

        ' Nothing on a Guid gives Guid.Empty, which is the ID passed for a new record.
        selRowID = Nothing

        Try

            defaultValues = New List(Of DefaultValue)

            If e.KeyValues Is Nothing Then
                ReportCriteriaControlEditForm = New ReportCriteriaControlEdit(mSysArgs)
                ReportCriteriaControlEditForm.SourceGridView = Me.GridView

                ReportCriteriaControlEditForm.OpenForm(selRowID, defaultValues)

                ReportCriteriaControlEditForm.UIHasErrors()
                Exit Sub
            End If

            If TypeOf e.KeyValues Is System.Collections.IList Then
                ' With several rows selected, only the first key opens a form.
                selRowID = CType(CType(e.KeyValues, System.Collections.IList)(0), Guid)
            Else
                selRowID = CType(e.KeyValues, Guid)
            End If


            For Each curForm In System.Windows.Forms.Application.OpenForms

                ' Forms are matched first by Name and then by Id; disposed forms and forms for
                ' other records are passed over.
                If curForm.Name = "ReportCriteriaControlEdit" Then
                    If Not curForm.IsDisposed Then
                        ReportCriteriaControlEditForm = CType(curForm, ReportCriteriaControlEdit)
                        If CType(ReportCriteriaControlEditForm.Id, Guid) = selRowID Then

                            With ReportCriteriaControlEditForm
                                .SourceGridView = GridView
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
            Next curForm


            ' No open form matched the key, so a new edit form is opened for it.
            ReportCriteriaControlEditForm = New ReportCriteriaControlEdit(mSysArgs)
            ReportCriteriaControlEditForm.SourceGridView = GridView

            ReportCriteriaControlEditForm.OpenForm(selRowID, defaultValues)

        Catch ex As Exception
            mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)

        End Try

    End Sub

    ''' <summary>
    ''' No record is deleted until every selected, still existing record passes DeleteRecordOK and
    ''' the user confirms. The batch delete, the broadcast and the commit then run inside one
    ''' object-events cache.
    ''' </summary>
    Public Overrides Sub DeleteRecordShow(sender As Object, e As DeleteRecordShowArguments)

        ' Need to check if record can be deleted or if any relationships exist in the database and warn he user if so
        Dim keyValues As List(Of Object)
        Dim id As Object
        Dim methodResult As IMethodResult
        Dim preStr As String = ""
        Const subFormName = "Delete Report Criteria Control Record"

        If TypeOf e.KeyValues Is System.Collections.IList Then
            ' A list selection is cast to List(Of Object); an empty selection shows a message and
            ' stops.
            keyValues = CType(e.KeyValues, List(Of Object))
            If keyValues.Count = 0 Then
                Me.MessageBoxShow("No records have been selected", "Delete Report Criteria Control record(s)", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
        Else
            ' A single key is wrapped in a list so the rest of the method handles only one shape.
            keyValues = New List(Of Object)
            keyValues.Add(e.KeyValues)
        End If

        ' Uses the same condition as the last argument of DeleteRecordsByIds: an allowed enforced
        ' delete with deleted rows visible gets the "permanent" wording in the prompt.
        If Me.AllowEnforcedDelete AndAlso Not Me.HideDeleted Then
            preStr = "Do you want to PERMANTLY "
        End If

        ' Button2 (No) is the default, so pressing Enter cancels.
        If Me.MessageBoxShow(preStr & "Delete the " & keyValues.Count.ToString & " selected Report Criteria Control record(s)?", "Delete Report Criteria Control Records", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.No Then Exit Sub


        ' Success passes. A Warning with an ErrorMessage is shown and aborts; a Warning without
        ' one asks whether to continue. Any other status shows the error and aborts. Keys no
        ' longer found by RecordExists are not checked.
        For Each id In keyValues
            If Me.BusinessObject.RecordExists(id) Then
                methodResult = Me.BusinessObject.DeleteRecordOK(id)
                Select Case methodResult.Result
                    Case IMethodResult.MethodResultStatus.Success
                    Case IMethodResult.MethodResultStatus.Warning
                        If Len(methodResult.ErrorMessage) > 0 Then
                            Me.MessageBoxShow(methodResult.ErrorMessage, subFormName, MessageBoxButtons.OK, MessageBoxIcon.Information)
                            Exit Sub
                        Else
                            If Me.MessageBoxShow("Warning: " & vbNewLine & methodResult.WarningMessage & vbNewLine & "Continue ?", "Remove Report Criteria Control Record", MessageBoxButtons.YesNo,
                                         MessageBoxIcon.Question) = DialogResult.No Then
                                Exit Sub
                            End If
                        End If
                    Case Else
                        Me.mSysArgs.ShowErr(Me, methodResult)
                        Exit Sub
                End Select
            End If
        Next


        Try
            ' Every failure path calls CacheDrop; CacheCommit runs only after the delete succeeded
            ' and was broadcast.
            Me.objObjectEvents.CacheStart()

            methodResult = Me.BusinessObject.DeleteRecordsByIds(keyValues.ToArray, False, True, Me.AllowEnforcedDelete And Not Me.HideDeleted)
            If methodResult.Result <> IMethodResult.MethodResultStatus.Success Then
                Me.objObjectEvents.CacheDrop()
                mSysArgs.ShowErr(Me, methodResult)
                Exit Sub
            End If

            ' This broadcast also reaches this control's own evtObjectChanged handler, which
            ' removes the deleted rows, since GridUpdateInProgress is not set here.
            Me.mSysArgs.ObjectEvents.ObjectChanged(Me.BusinessObject.GetType.Name, IObjectEvents.zalbeRexAction.RecordDeleted, keyValues)

            System.Threading.Thread.Sleep(1000)

            Me.objObjectEvents.CacheCommit()

            ' With deleted rows hidden, the deleted-date filter moves to the server's current
            ' date.
            If Me.UsesDeletedDate And Me.HideDeleted Then
                Me.DeletedDate = Me.mSysArgs.GetServerDate
            End If

        Catch ex As Exception
            Me.objObjectEvents.CacheDrop()
            mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)

        End Try

    End Sub

    ''' <summary>
    ''' Fills a new grid row with business-object defaults. When a parent key column is configured,
    ''' that column is set to -1.
    ''' </summary>
    Private Sub ReportCriteriaControlListControl_InitNewRow(sender As Object, e As DevExpress.XtraGrid.Views.Grid.InitNewRowEventArgs) Handles Me.InitNewRow

        Try
            Dim curRow As DataRow

            curRow = CType(sender, ColumnView).GetDataRow(e.RowHandle)
            Me.BusinessObject.InitDataRow(curRow)

            If Len(Me.ParentKeyColumnName) > 0 Then
                curRow(Me.ParentKeyColumnName) = -1
            End If

        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)

        End Try

    End Sub

    ''' <summary>
    ''' Loads the row into the business object, then collects ValidateRecord results plus a
    ''' uniqueness test against the grid's own datasource. Messages for visible columns become cell
    ''' errors, and all other messages are joined into the row error.
    ''' </summary>
    Public Overrides Sub OnValidateGridRow(view As GridView, row As DataRow, e As ValidateRowEventArgs)
        Dim methodResult As IMethodResult
        Dim validateResults As List(Of IValidateRecordResult)
        Dim errMess As String
        Dim fieldName As String

        Try

            ' Set before validating; uniqueness is tested against the grid's rows further down.
            Me.BusinessObject.SkipDbUniquesness = True

            ' Clears errors first, so messages from an earlier attempt do not remain once the row
            ' passes.
            view.ClearColumnErrors()
            row.ClearErrors()

            methodResult = Me.BusinessObject.OpenDataRow(row)

            If methodResult.Result <> IMethodResult.MethodResultStatus.Success Then
                e.Valid = False
                e.ErrorText = methodResult.ErrorMessage
                Exit Sub
            End If

            validateResults = Me.BusinessObject.ValidateRecord
            If Not Me.BusinessObject.FetchListTestUnique(Me.GridDatasource, row) Then
                validateResults.Add(New Core.ValidateRecordResult("ReportCriteriaControlID", "Record already exists."))
            End If

            If validateResults.Count > 0 Then
                e.Valid = False
                errMess = ""
                ' Worked case: "Record already exists." is mapped to ReportCriteriaControlID,
                ' whose "ID" column is column 0 and hidden by AfterRefreshData. The message
                ' therefore lands in errMess and the row error, not on a cell.
                For Each vr As ValidateRecordResult In validateResults
                    fieldName = Me.BusinessObject.GetDataRowMapFieldName(vr.FieldName)
                    If Not view.Columns(fieldName) Is Nothing Then
                        If view.Columns(fieldName).VisibleIndex < 0 Then
                            errMess = errMess & vr.ErrorMessage & vbNewLine
                        Else
                            view.SetColumnError(view.Columns(fieldName), vr.ErrorMessage)
                        End If
                    Else
                        errMess = errMess & vr.ErrorMessage & vbNewLine
                    End If
                Next
                e.ErrorText = errMess
                row.RowError = errMess
            Else
                e.ErrorText = ""
                e.Valid = True
            End If
        Catch ex As Exception
            ' Any exception marks the row invalid, so HandleGridSave stops instead of saving it.
            e.Valid = False
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Holds GridUpdateInProgress for the whole save, which makes RefreshData and the event handler
    ''' stand aside. Returns True when there was nothing to save or every changed row was saved, and
    ''' False otherwise.
    ''' </summary>
    Public Overrides Function HandleGridSave() As Boolean
        Dim objTable As DataTable = Nothing
        Dim curRow As DataRow
        Dim methodResult As IMethodResult

        Try

            GridUpdateInProgress = True

            ' Matched on the exact runtime type name, so only a DataTable or DataView source can
            ' be saved; any other name shows an error and returns False.
            Select Case Me.Grid.DataSource.GetType.Name
                Case "DataTable"
                    objTable = CType(Me.Grid.DataSource, DataTable)
                Case "DataView"
                    objTable = CType(Me.Grid.DataSource, DataView).Table
                Case Else
                    Me.mSysArgs.ShowErr(Me, "Grid Datasource is not able to be saved! (non Datatable)")
                    Return False
            End Select

            ' Save the data

            If Not objTable Is Nothing Then

                ' An empty table returns True without opening a cache.
                If objTable.Rows.Count > 0 Then
                    objObjectEvents.CacheStart()
                    ' Only Added and Modified rows are written; Deleted and Unchanged rows are
                    ' skipped.
                    For Each curRow In objTable.Rows
                        Select Case curRow.RowState
                            Case DataRowState.Added, DataRowState.Modified

                                methodResult = Me.BusinessObject.OpenDataRow(curRow)
                                If methodResult.Result <> IMethodResult.MethodResultStatus.Success Then

                                    objObjectEvents.CacheDrop()
                                    Me.mSysArgs.ShowErr(Me, methodResult)

                                    Return False

                                End If

                                ' The row is validated through gvList with row handle 0; an
                                ' invalid row stops the save before SaveRecord runs.
                                Dim args As New ValidateRowEventArgs(0, curRow)

                                OnValidateGridRow(gvList, curRow, args)

                                If Not args.Valid Then
                                    objObjectEvents.CacheDrop()
                                    If Len(args.ErrorText) > 0 Then Me.mSysArgs.ShowErr(Me, args.ErrorText)
                                    Return False
                                End If

                                ' On success, the stored ID (column 0) and the timestamp are
                                ' copied back and the row is accepted, so a later save does not
                                ' write it again. On failure the cache is dropped and the
                                ' remaining rows are left unsaved.
                                methodResult = Me.BusinessObject.SaveRecord
                                Select Case methodResult.Result
                                    Case IMethodResult.MethodResultStatus.Success
                                        If Not curRow(0).Equals(BusinessObject.ID) Then curRow(0) = BusinessObject.ID
                                        If Not curRow("Concur Time Stamp").Equals(BusinessObject.ConcurTimeStamp) Then curRow("Concur Time Stamp") = BusinessObject.ConcurTimeStamp
                                        curRow.AcceptChanges()
                                    Case Else
                                        objObjectEvents.CacheDrop()
                                        Me.mSysArgs.ShowErr(Me, methodResult)
                                        Return False
                                End Select

                        End Select
                    Next

                    objTable.AcceptChanges()
                    objObjectEvents.CacheObjectTypeCommit()
                End If
            End If

            Return True

        Catch ex As Exception
            objObjectEvents.CacheDrop()
            Me.mSysArgs.ShowErr(Me, ex)
        Finally
            ' Runs on every exit, including the early Return statements, so the flag cannot stay
            ' set.
            GridUpdateInProgress = False
        End Try
        ' Reached only after an exception was caught and shown.
        Return False
    End Function

    ''' <summary>
    ''' Applies the default layout only without a custom layout. It hides the key column, Concur
    ''' Time Stamp and, when deleted rows are hidden, Deleted Date. It then opens visible columns
    ''' for editing, fixes focus, aligns and sizes the columns, and finally loads the saved layout
    ''' so it overrides these defaults.
    ''' </summary>
    Private Sub ReportCriteriaControlListControl_AfterRefreshData(sender As Object) Handles Me.AfterRefreshData
        Dim gView As GridView
        Dim hiddenFieldList As List(Of String)
        Dim fieldName As String
        Dim key As String
        Dim col As GridColumn

        If Not GridView Is Nothing AndAlso Me.CustomLayoutLoaded = False Then
            Try
                gView = GridView

                ' BeginUpdate is paired with EndUpdate in the Finally block, so the view is never
                ' left suspended.
                gView.BeginUpdate()

                ' Columns to be hidden
                hiddenFieldList = New List(Of String)


                If gView.Columns.Count > 0 Then

                    hiddenFieldList.Add(gView.Columns(0).FieldName)

                    If Me.HideDeleted Then
                        hiddenFieldList.Add("Deleted Date")
                    End If
                    hiddenFieldList.Add("Concur Time Stamp")

                    For Each fieldName In hiddenFieldList
                        UIHelper.DevExpressGrid.HideGridColumn(GridView, fieldName)
                    Next

                    If Me.GridEditable Then
                        For Each col In gView.Columns
                            If col.Visible Then
                                key = col.FieldName
                                col.OptionsColumn.AllowEdit = True
                            End If
                        Next
                    End If

                    key = Me.ParentKeyColumnName

                    Me.VisibleColumnIndexesReset()

                    ' If focus sits on a now hidden column, it moves to the first visible column
                    ' that allows focus.
                    If Not gView.FocusedColumn Is Nothing AndAlso gView.FocusedColumn.VisibleIndex < 0 Then
                        For Each col In gView.VisibleColumns
                            If col.OptionsColumn.AllowFocus Then
                                gView.FocusedColumn = col
                                Exit For
                            End If
                        Next
                    End If

                    UIHelper.XtraGridViewSetAllGridColumnAlignsByDataType(GridView)

                    ' Turning ColumnAutoWidth off keeps the widths from BestFitColumns instead of
                    ' squeezing columns to the view width.
                    gView.OptionsView.ColumnAutoWidth = False
                    gView.BestFitColumns()

                    LoadGridLayout(mSysArgs)

                End If

            Catch ex As Exception
                mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)
            Finally
                Me.GridView.EndUpdate()
            End Try
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Reacts only to the type name "ReportCriteriaControl", the same value DeleteRecordShow sends
    ''' from BusinessObject.GetType.Name. Events are ignored after disposal or during a save, and
    ''' added or changed records are not reloaded when the grid is editable.
    ''' </summary>
    Private Sub objObjectEvents_evtObjectChanged(ObjectType As String, Action As IObjectEvents.zalbeRexAction, Values As Object) Handles objObjectEvents.evtObjectChanged
        Dim idx As Integer
        Try

            If Me.IsDisposed Then Exit Sub

            If GridUpdateInProgress Then Exit Sub

            Select Case ObjectType
                Case "ReportCriteriaControl"
                    Select Case Action
                        Case IObjectEvents.zalbeRexAction.RecordAdded, IObjectEvents.zalbeRexAction.RecordChanged
                            If Me.GridEditable Then
                                Exit Sub
                            End If
                            Me.CheckForChangesAndRefreshData(Values)

                        Case IObjectEvents.zalbeRexAction.RecordDeleted
                            With gvList
                                idx = .FocusedRowHandle
                                Me.BaseRowRemoveById(Values)
                                ' Keeps the selection near its old place. Example: the focused
                                ' handle is 4 of 5 rows; after one row is removed RowCount is 4,
                                ' so idx becomes 3, the new last row.
                                If idx > .RowCount - 1 Then idx = .RowCount - 1

                                .SelectRow(idx)

                            End With
                        ' A committed cache refreshes without specific values, because it may
                        ' cover several changes.
                        Case IObjectEvents.zalbeRexAction.CacheComitted
                            Me.CheckForChangesAndRefreshData()
                    End Select


            End Select

        Catch ex As Exception
            mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)

        End Try
    End Sub

    Private Sub objObjectEvents_evtSendMessage(MessageId As Long, Message As Object) Handles objObjectEvents.evtSendMessage

    End Sub

    Private Function GetReportCriteria() As String

        Return ""

    End Function

    ''' <summary>
    ''' Example: five columns, hidden ones included, give Count 5 &gt; 4, so the page prints in
    ''' landscape.
    ''' </summary>
    Public Overrides Sub PrintGrid(previewFirst As Boolean)
        Dim pgArgs As New BeforeGridPrintEventArguments
        Try

            pgArgs.Title = "Report Criteria Control List"

            pgArgs.SubTitle = ""

            pgArgs.Criteria = GetReportCriteria()

            pgArgs.UserName = (mSysArgs.AppUserName)
            pgArgs.FooterText = ""
            pgArgs.Landscape = (Me.GridView.Columns.Count > 4)

            MyBase.BasePrintGrid(previewFirst, pgArgs)

        Catch ex As Exception
            mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Accepts a list of Guids or a single Guid and reactivates each one in order; an exception
    ''' stops the rest and is shown.
    ''' </summary>
    Private Sub ReportCriteriaControlListControl_ReactivateDeleted(value As Object) Handles Me.ReactivateDeleted
        Try
            Dim objBO As ReportCriteriaControl
            Dim v As Object

            objBO = Me.BusinessObject
            If TypeOf value Is System.Collections.IList Then
                For Each v In CType(value, List(Of Object))
                    objBO.ReActivateRecord(CType(v, Guid))
                Next
            Else
                objBO.ReActivateRecord(CType(value, Guid))
            End If
            objBO = Nothing


        Catch ex As Exception
            mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)

        End Try
    End Sub

    ''' <summary>
    ''' Refreshes only while AutoRefreshOnFilterChanged is on, the flag that LoadListControls turns
    ''' off while it runs.
    ''' </summary>
    Private Sub ReportCriteriaControlListControl_DeletedDateChanged(value As Date) Handles Me.DeletedDateChanged
        Try
            If Me.AutoRefreshOnFilterChanged Then
                RefreshData()
            End If

        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)

        End Try
    End Sub

End Class
