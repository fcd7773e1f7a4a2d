' Shows TranslationType records in an editable or read-only grid and handles editing, deleting,
' saving and printing them, on top of base-class members such as DataObject, GridView and
' RefreshData. Init or InitCommon must run first: it stores mSysArgs, which every error path uses,
' and it sets the business object before the data is loaded. A refresh clears the grid's columns
' and reloads them, and AfterRefreshData then styles them unless a custom layout is loaded. Edits
' open TranslationTypeEdit forms, deletes check and remove records in one batch, and grid saves
' check and save each changed row. The GridUpdateInProgress flag is set during HandleGridSave and
' blocks both RefreshData and the object-change handler meanwhile.
Imports System.ComponentModel
Imports System.Text
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Base
Imports Torvovia.Core
Imports Torvovia.Interfaces

Public Class TranslationTypeListControl

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Rejects a missing business object or one without SysArgs before storing anything. It assigns
    ''' BusinessObject before InitCommon so that InitCommon keeps this object instead of creating a
    ''' new one.
    ''' </summary>
    Public Overloads Sub Init(businessObj As TranslationType)
        If businessObj Is Nothing Then Throw New ArgumentNullException("businessObject")
        If businessObj.SysArgs Is Nothing Then Throw New ArgumentNullException("SysArgs property of business object is not set")
        BusinessObject = businessObj
        InitCommon(businessObj.SysArgs)
    End Sub

    ''' <summary>
    ''' mSysArgs must be set before anything that can fail, because every catch block reports
    ''' through it. Only users whose IsTorvoviaUser is true get AllowEnforcedDelete.
    ''' </summary>
    Protected Overrides Sub InitCommon(sysArgs As ISystemArguments)
        mSysArgs = sysArgs
        If BusinessObject Is Nothing Then BusinessObject = New TranslationType(sysArgs)

        AllowEnforcedDelete = sysArgs.CoreApp.CurrentAppUser.IsTorvoviaUser

        LoadListControls()
        If EnableAutoDataLoading Then RefreshData()
    End Sub

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Overloads Property BusinessObject As TranslationType
        Get
            ' TryCast returns Nothing when DataObject holds anything other than a TranslationType.
            Return TryCast(DataObject, TranslationType)
        End Get
        Set(value As TranslationType)
            ' Assigning Nothing clears DataObject and skips the column mapping.
            DataObject = value
            If value Is Nothing Then Exit Property
            With value
                ' The mapping is reset and rebuilt for each new object. The second name of each
                ' pair is the column name that the rest of this control uses, such as "Concur Time
                ' Stamp" in HandleGridSave and AfterRefreshData. OnValidateGridRow uses
                ' GetDataRowMapFieldName to turn field names into grid columns.
                .DataRowMapReset()
                .DataRowMapAdd("TranslationTypeID", "ID")
                .DataRowMapAdd("ConcurTimeStamp", "Concur Time Stamp")
            End With
        End Set
    End Property


    Public Sub LoadListControls()
        ' setup Filter Controls
        ' if properties cannot be bound to filter Datasource then assign control
        ' to filter control property
        Dim autoRefresh = AutoRefreshOnFilterChanged
        ' Auto refresh is turned off while the filter controls are set up and restored afterwards,
        ' so that setup does not set off refreshes.
        AutoRefreshOnFilterChanged = False

        AutoRefreshOnFilterChanged = autoRefresh
    End Sub

    ''' <summary>
    ''' Supplies the filter arguments for the base grid refresh: a new
    ''' TranslationType.FilterArguments, with nothing set on it here.
    ''' </summary>
    Private Sub TranslationTypeListControl_FetchGridArguments(sender As Object, gridRefreshArgs As GridRefreshArguments) Handles Me.FetchGridArguments
        Dim filterArgs As New TranslationType.FilterArguments

        gridRefreshArgs.FilterArgs = filterArgs
    End Sub

    ''' <summary>
    ''' Does nothing while HandleGridSave is running.
    ''' </summary>
    Public Overrides Sub RefreshData()
        If Not GridUpdateInProgress Then
            Try
                ' Columns are cleared only when no custom layout is loaded, so the base refresh
                ' builds them again and AfterRefreshData can style them. A custom layout keeps its
                ' columns.
                If Me.GridView IsNot Nothing AndAlso Not CustomLayoutLoaded Then
                    Me.GridView.Columns.Clear()
                End If
                MyBase.RefreshData()
            Catch ex As Exception
                mSysArgs.ShowErr(Me, ex)
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Returns True when every added or modified row was saved, or when there was nothing to save.
    ''' </summary>
    Public Function SaveChanges() As Boolean
        Return HandleGridSave()
    End Function

    ''' <summary>
    ''' KeyValues of Nothing means a new record, opened with ID 0 and no default values. Otherwise
    ''' the first key of a list is used, so KeyValues {7, 9} opens record 7.
    ''' </summary>
    Public Overrides Sub EditRecordShow(sender As Object, e As EditRecordShowArguments)
        Try
            Dim ID As Integer = 0

            Dim DefaultValues As New List(Of DefaultValue)()

            If e.KeyValues Is Nothing Then
                ' Do New:
                Dim winTranslationTypeEdit As New TranslationTypeEdit(mSysArgs)
                winTranslationTypeEdit.SourceGridView = Me.GridView

                winTranslationTypeEdit.OpenForm(ID, DefaultValues)
                winTranslationTypeEdit.UiHasErrors()
            Else

                ' get id value for 
                If TypeOf e.KeyValues Is IList Then
                    ID = CInt(CType(e.KeyValues, IList)(0))
                Else
                    ID = CInt(e.KeyValues)
                End If

                ' Finds an open, undisposed TranslationTypeEdit form (matched by its Name) whose
                ' Id equals the key. It points that form at this grid, restores it if minimized
                ' and brings it to the front, so one record never gets a second editor.
                For Each frm As Form In System.Windows.Forms.Application.OpenForms
                    If frm.Name = "TranslationTypeEdit" AndAlso Not frm.IsDisposed Then
                        Dim winTranslationTypeEdit = CType(frm, TranslationTypeEdit)
                        If CInt(winTranslationTypeEdit.Id) = ID Then
                            With winTranslationTypeEdit
                                .SourceGridView = Me.GridView
                                If .WindowState = FormWindowState.Minimized Then .WindowState = FormWindowState.Normal
                                .Visible = True
                                .BringToFront()
                            End With
                            Exit Sub
                        End If
                    End If
                Next

                ' No open editor holds this record, so a new one is created.
                Dim winTranslationTypeEdit2 As New TranslationTypeEdit(mSysArgs)
                winTranslationTypeEdit2.SourceGridView = Me.GridView

                ' not open then create

                winTranslationTypeEdit2.OpenForm(ID, DefaultValues)
            End If



        Catch ex As Exception
            ' The message is prefixed with the class name and method name to locate the failure.
            mSysArgs.ShowErr(Me, Me.GetType.Name + " ." + System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    ''' <summary>
    ''' A list of keys is taken as the selection, and an empty list only warns. Any other key value
    ''' is wrapped in a one-item list.
    ''' </summary>
    Public Overrides Sub DeleteRecordShow(sender As Object, e As DeleteRecordShowArguments)
        Dim caption = "Delete Translation Type Record"

        Dim IDs As List(Of Object)
        If TypeOf e.KeyValues Is IList Then
            IDs = CType(e.KeyValues, List(Of Object))
            If IDs.Count = 0 Then
                XtraMessageBox.Show("No records have been selected", "Delete Translation Type record(s)", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If
        Else
            IDs = New List(Of Object) From {e.KeyValues}
        End If

        Dim permDelete As String = ""
        ' The "PERMANENTLY" wording appears under exactly the same condition that is passed as the
        ' last argument of DeleteRecordsByIds. The question defaults to No (Button2).
        If Me.AllowEnforcedDelete AndAlso Not Me.HideDeleted Then permDelete = "Do you want to PERMANENTLY "

        If XtraMessageBox.Show(permDelete & "Delete the " & IDs.Count.ToString() & " selected Translation Type record(s)?", "Delete Translation Type Records", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = System.Windows.Forms.DialogResult.No Then Exit Sub

        ' Every ID is checked before anything is deleted. Any error, or a warning that carries an
        ' ErrorMessage, stops the whole batch. A warning with only a WarningMessage asks the user
        ' and goes on to the next ID unless the answer is No. IDs that no longer exist skip the
        ' check but are still passed to DeleteRecordsByIds.
        For Each ID In IDs
            If BusinessObject.RecordExists(ID) Then

                Dim validationResult = BusinessObject.DeleteRecordOK(ID)
                Select Case validationResult.Result
                    Case IMethodResult.MethodResultStatus.OK
                        Continue For
                    Case IMethodResult.MethodResultStatus.Warning
                        If Len(validationResult.ErrorMessage) > 0 Then
                            XtraMessageBox.Show(validationResult.ErrorMessage, caption, MessageBoxButtons.OK, MessageBoxIcon.Information)
                            Exit Sub
                        End If
                        If XtraMessageBox.Show("Warning: " & vbCrLf & validationResult.WarningMessage & vbCrLf & "Continue ?", "Remove Translation Type Record", MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.No Then
                            Continue For
                        Else
                            Exit Sub
                        End If
                    Case Else
                        mSysArgs.ShowErr(Me, validationResult)
                        Exit Sub
                End Select
            End If
        Next

        Try

            ' CacheStart is paired with CacheDrop on every failure path. CacheCommit runs only
            ' after a successful delete and the deleted notification.
            objObjectEvents.CacheStart()
            Dim result = BusinessObject.DeleteRecordsByIds(IDs.ToArray(), False,
                                                           True, Me.AllowEnforcedDelete AndAlso Not Me.HideDeleted)
            If result.Result <> IMethodResult.MethodResultStatus.OK Then
                objObjectEvents.CacheDrop()
                mSysArgs.ShowErr(Me, result)
                Exit Sub
            End If

            ' Sends the deleted action with the full ID list. ObjObjectEvents_EvtObjectChanged
            ' reacts to it by removing those rows from the grid.
            mSysArgs.ObjectEvents.ObjectChanged(BusinessObject.GetType.Name, IObjectEvents.zalbeRexAction.deleted, IDs)
            System.Threading.Thread.Sleep(1000)
            objObjectEvents.CacheCommit()

            ' When deleted rows are hidden, DeletedDate is set from the server's date rather than
            ' the local clock.
            If UsesDeletedDate AndAlso Me.HideDeleted Then
                DeletedDate = mSysArgs.GetServerDate
            End If

        Catch ex As Exception
            objObjectEvents.CacheDrop()
            mSysArgs.ShowErr(Me, Me.GetType.Name + " ." + System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Fills a new grid row with the business object's defaults. When the control has a parent key
    ''' column, that column is set to -1.
    ''' </summary>
    Private Sub TranslationTypeListControl_InitNewRow(sender As Object, e As DevExpress.XtraGrid.Views.Grid.InitNewRowEventArgs) Handles Me.InitNewRow
        Try

            ' Set the default values to the datarow
            Dim row As DataRow = CType(sender, GridView).GetDataRow(e.RowHandle)
            BusinessObject.InitDataRow(row)
            If Len(ParentKeyColumnName) > 0 Then row(ParentKeyColumnName) = -1

        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Grid row check, also used by HandleGridSave. SkipDbUniquesness is set before validating, and
    ''' uniqueness is tested here instead with FetchListTestUnique against the grid's datasource.
    ''' The flag is not reset in this method.
    ''' </summary>
    Public Overrides Sub OnValidateGridRow(view As GridView, row As DataRow, e As DevExpress.XtraGrid.Views.Base.ValidateRowEventArgs)
        Try

            BusinessObject.SkipDbUniquesness = True

            ' clear errors from previous validation
            view.ClearColumnErrors()
            ' Clears the errors from the last check so a row that now passes shows no stale
            ' messages.
            row.ClearErrors()

            ' Loads the row into the business object. If that fails, the row is invalid and
            ' ValidateRecord is not run.
            Dim openResult = BusinessObject.OpenDataRow(row)
            If openResult.Result <> IMethodResult.MethodResultStatus.OK Then
                e.Valid = False
                e.ErrorText = openResult.ErrorMessage
                Exit Sub
            End If

            Dim checkErrors As List(Of IValidateRecordResult)
            checkErrors = BusinessObject.ValidateRecord()

            If Not BusinessObject.FetchListTestUnique(GridDatasource, row) Then
                ' The duplicate error is filed under TranslationTypeID, which the mapping turns
                ' into the "ID" column.
                checkErrors.Add(New ValidateRecordResult("TranslationTypeID", ("Record already exists.")))
            End If

            If checkErrors.Count > 0 Then
                e.Valid = False
                Dim sbAllMessage As New StringBuilder
                Dim dataFieldName As String
                ' Each error goes on its grid column as a warning when that column is visible. It
                ' goes into the row text when the column is hidden (VisibleIndex below 0) or
                ' missing from the grid. For example, if the ID column has been hidden, the
                ' duplicate message ends up in the row error text.
                For Each vr As ValidateRecordResult In checkErrors
                    'Need to use the mapping to determine field name
                    dataFieldName = BusinessObject.GetDataRowMapFieldName(vr.FieldName)
                    If view.Columns(dataFieldName) IsNot Nothing Then
                        '==If a column on the grid is hidden with VisibleIndex = -1, then it will not show as an error
                        '==so check for hidden columns and add the error message to the rowerror
                        If view.Columns(dataFieldName).VisibleIndex < 0 Then
                            sbAllMessage.AppendLine(vr.ErrorMessage)
                        Else
                            view.SetColumnError(view.Columns(dataFieldName), vr.ErrorMessage, DevExpress.XtraEditors.DXErrorProvider.ErrorType.Warning)
                        End If
                    Else
                        sbAllMessage.AppendLine(vr.ErrorMessage)
                    End If
                Next
                ' ErrorText holds only the row-level messages. It can be empty while e.Valid is
                ' False, when every error went on a column, so HandleGridSave then shows no
                ' message.
                e.ErrorText = sbAllMessage.ToString
                row.RowError = e.ErrorText
            Else
                e.ErrorText = ""
                e.Valid = True
            End If

        Catch ex As Exception
            ' An exception always makes the row invalid, so a save cannot continue past it.
            e.Valid = False
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Public Overrides Function HandleGridSave() As Boolean
        Try
            ' Set first so that refreshes and object-change events are ignored while rows are
            ' being saved.
            GridUpdateInProgress = True

            Dim dt As DataTable
            ' Compares the exact type name, so only a plain DataTable or DataView can be saved. A
            ' class derived from DataTable has a different name and is refused.
            Dim DsType As String = Me.Grid.DataSource.GetType().Name
            Select Case DsType
                Case "DataTable"
                    dt = CType(Me.Grid.DataSource, DataTable)
                Case "DataView"
                    dt = CType(Me.Grid.DataSource, DataView).Table
                Case Else
                    dt = Nothing
                    mSysArgs.ShowErr(Me, "Grid Datasource is not able to be saved! (non Datatable)")
                    Return False
            End Select
            ' Only added and modified rows are saved, in table order. The first failure drops the
            ' event cache and returns False, but rows saved before it are already accepted and
            ' stay saved.
            If dt IsNot Nothing AndAlso dt.Rows.Count > 0 Then
                objObjectEvents.CacheStart()
                For Each dRow As DataRow In dt.Rows
                    Select Case dRow.RowState
                        Case DataRowState.Added, DataRowState.Modified
                            Dim text As IMethodResult = BusinessObject.OpenDataRow(dRow)

                            If text.Result <> IMethodResult.MethodResultStatus.OK Then
                                objObjectEvents.CacheDrop()
                                mSysArgs.ShowErr(Me, text)
                                Return False
                            End If

                            ' Runs the same check as interactive editing, through a made-up
                            ' ValidateRowEventArgs with row handle 0 and against gvList. Column
                            ' errors therefore appear on gvList.
                            Dim e As ValidateRowEventArgs = New ValidateRowEventArgs(0, dRow)
                            OnValidateGridRow(gvList, dRow, e)
                            If Not e.Valid Then
                                objObjectEvents.CacheDrop()
                                If Len(e.ErrorText) > 0 Then
                                    mSysArgs.ShowErr(Me, e.ErrorText)
                                End If
                                Return False
                            End If

                            text = BusinessObject.SaveRecord()

                            Select Case text.Result
                                Case IMethodResult.MethodResultStatus.OK
                                    ' Copies the stored ID into the first column and the stored
                                    ' time stamp back into the row, then accepts the row so that a
                                    ' later save skips it.
                                    If Not dRow(0).Equals(BusinessObject.ID) Then dRow(0) = BusinessObject.ID
                                    If Not dRow("Concur Time Stamp").Equals(BusinessObject.ConcurTimeStamp) Then dRow("Concur Time Stamp") = BusinessObject.ConcurTimeStamp
                                    dRow.AcceptChanges()
                                Case Else
                                    objObjectEvents.CacheDrop()
                                    mSysArgs.ShowErr(Me, text)
                                    Return False
                            End Select
                    End Select
                Next
                ' Runs only when every changed row saved. It clears the table's change state and
                ' commits the cached object events by type.
                dt.AcceptChanges()
                objObjectEvents.CacheObjectTypeCommit()
            End If
            Return True
        Catch ex As Exception
            objObjectEvents.CacheDrop()
            mSysArgs.ShowErr(Me, ex)
        Finally
            ' Clears the flag on every exit, including the early Return False paths.
            GridUpdateInProgress = False
        End Try
        ' Reached only after an exception.
        Return False
    End Function

    Private Sub TranslationTypeListControl_AfterRefreshData(sender As Object) Handles Me.AfterRefreshData
        ' Applies the default styling only without a custom layout, the same condition RefreshData
        ' uses to clear columns. EndUpdate in Finally closes BeginUpdate even after an error.
        If Me.GridView IsNot Nothing AndAlso Not CustomLayoutLoaded Then
            Try
                With GridView
                    .BeginUpdate()

                    ' Hide unwanted columns first
                    Dim columnsToHide As New List(Of String)()
                    If .Columns.Count > 0 Then


                        ' Hides the first column, whatever its field name, and the time stamp
                        ' column.
                        columnsToHide.Add(.Columns(0).FieldName)
                        columnsToHide.Add("Concur Time Stamp")
                        For Each colName As String In columnsToHide
                            UIHelper.DevExpressGrid.HideGridColumn(GridView, colName)
                        Next

                        ' In an editable grid, every visible column is made editable.
                        If GridEditable Then
                            For Each col As GridColumn In .Columns
                                If col.Visible Then
                                    Dim fn = col.FieldName
                                    col.OptionsColumn.AllowEdit = True
                                End If
                            Next
                        End If

                        '==Get Parent Key column name before updating column indexes
                        Dim ParentKey As String = Me.ParentKeyColumnName

                        ' Reset All the Columns Visible Index
                        VisibleColumnIndexesReset()

                        ' Set First Available Grid Column as Focused
                        If .FocusedColumn IsNot Nothing Then
                            ' If the focused column is now hidden, focus moves to the first
                            ' visible column that allows focus.
                            If .FocusedColumn.VisibleIndex < 0 Then
                                For Each col As GridColumn In .VisibleColumns
                                    If col.OptionsColumn.AllowFocus Then
                                        .FocusedColumn = col
                                        Exit For
                                    End If
                                Next
                            End If
                        End If

                        ' Aligns every column by its data type.
                        Dim reformatList As GridView = Me.GridView
                        UIHelper.XtraGridViewSetAllGridColumnAlignsByDataType(reformatList)
                        Me.GridView = reformatList

                        ' Autosize Grid width
                        .OptionsView.ColumnAutoWidth = False
                        .BestFitColumns()

                        ' Reload Grid Saved Layout if exists
                        LoadGridLayout(mSysArgs)
                    End If

                End With

            Catch ex As Exception
                mSysArgs.ShowErr(Me, Me.GetType.Name + " ." + System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)
            Finally
                GridView.EndUpdate()
            End Try

        End If
    End Sub

    ''' <summary>
    ''' Keeps the grid in step with TranslationType changes from elsewhere. It exits after disposal
    ''' and during this control's own grid save, and is re-invoked on the UI thread when called from
    ''' another thread.
    ''' </summary>
    Private Sub ObjObjectEvents_EvtObjectChanged(objectType As String, action As IObjectEvents.zalbeRexAction, values As Object) Handles objObjectEvents.evtObjectChanged
        If IsDisposed Then Exit Sub

        Try

            If GridUpdateInProgress Then Exit Sub

            If InvokeRequired Then
                Invoke(Sub() ObjObjectEvents_EvtObjectChanged(objectType, action, values))
                Exit Sub
            End If

            Select Case objectType
                Case "TranslationType"

                    Select Case action
                        Case IObjectEvents.zalbeRexAction.inserted, IObjectEvents.zalbeRexAction.updated
                            ' Inserts and updates are not reloaded into an editable grid.
                            If GridEditable Then Exit Sub
                            CheckForChangesAndRefreshData(values, "")
                        Case IObjectEvents.zalbeRexAction.deleted
                            With gvList
                                Dim rowHandle As Integer = .FocusedRowHandle
                                BaseRowRemoveById(values, "")
                                ' Keeps the selection in range after removal. With row 5 focused
                                ' and 5 rows left, the handle becomes RowCount - 1 = 4.
                                If rowHandle > .RowCount - 1 Then rowHandle = .RowCount - 1
                                .SelectRow(rowHandle)
                            End With
                        Case IObjectEvents.zalbeRexAction.refreshList
                            ' A refreshList action reloads the list through
                            ' CheckForChangesAndRefreshData, with no values passed.
                            CheckForChangesAndRefreshData()

                    End Select

            End Select

        Catch ex As Exception
            mSysArgs.ShowErr(Me, Me.GetType.Name + " ." + System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    Private Sub ObjObjectEvents_EvtSendMessage(ByVal messageId As Long, ByVal message As Object) Handles objObjectEvents.evtSendMessage
        ' Ignores messages after disposal and does nothing else with them.
        If IsDisposed Then Exit Sub
    End Sub

    Private Function GetReportCriteria() As String
        Return ""
    End Function

    Public Overrides Sub PrintGrid(previewFirst As Boolean)
        Dim pageSetup As New BeforeGridPrintEventArguments
        Try

            pageSetup.Title = "Translation Type List"
            pageSetup.SubTitle = ""
            ' GetReportCriteria supplies the criteria line of the printout.
            pageSetup.Criteria = GetReportCriteria()
            pageSetup.UserName = mSysArgs.AppUserName
            pageSetup.FooterText = ""
            ' Counts all columns, hidden ones too: 5 columns print landscape, 4 print portrait.
            pageSetup.Landscape = (Me.GridView.Columns.Count > 4)

            BasePrintGrid(previewFirst, pageSetup)

        Catch ex As Exception
            mSysArgs.ShowErr(Me, Me.GetType.Name + " ." + System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    Private Sub TranslationTypeListControl_ReactivateDeleted(value As Object) Handles Me.ReactivateDeleted

        Try

            Dim bo As TranslationType

            bo = BusinessObject

            If TypeOf value Is IList Then
                For Each id In CType(value, List(Of Object))

                Next
            End If

        Catch ex As Exception
            mSysArgs.ShowErr(Me, Me.GetType.Name + " ." + System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)
        End Try


    End Sub

    Private Sub TranslationTypeListControl_DeletedDateChanged(value As Date) Handles Me.DeletedDateChanged
        Try
            ' Reloads the list for the new deleted date, but only when filter changes are set to
            ' refresh automatically.
            If AutoRefreshOnFilterChanged Then RefreshData()

        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

End Class
