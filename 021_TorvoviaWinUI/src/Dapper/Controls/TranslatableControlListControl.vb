Imports System.ComponentModel
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports DS = Torvovia.Core.DapperEntityModels
Imports BO = Torvovia.Core.DapperBusinessObjects
Imports DA = Torvovia.Core.DapperDataAccess

Namespace Dapper.Controls
''' <summary>TranslatableControl is a List Control designed to be used as a control on another form.</summary>
<ToolboxItem(False)>
Public Class TranslatableControlListControl
    Inherits BaseDapperListControl

#Region " Public Properties And Methods"

    Public Overloads Sub Init(ByVal businessObject As BO.TranslatableControl)

        ' A business object with SysArgs set is required, because InitCommon reads CoreApp from
        ' it.
        If businessObject Is Nothing Then
            Throw New ArgumentNullException("businessObject")
        End If

        If businessObject.SysArgs Is Nothing Then
            Throw New ArgumentNullException("SysArgs property of business object is not set")
        End If

        Me.BusinessObject = businessObject
        Me.InitCommon(businessObject.SysArgs)

    End Sub 'Init


    Protected Overrides Sub InitCommon(ByVal sysArgs As ISystemArguments)
        MyBase.mSysArgs = sysArgs

        ' This creates a default business object when the control is used without Init.
        If Me.BusinessObject Is Nothing Then Me.BusinessObject = New BO.TranslatableControl(sysArgs, Nothing)

        ' Only users flagged IsTorvoviaUser may enforce deletes.
        Me.AllowEnforcedDelete = sysArgs.CoreApp.CurrentAppUser.IsTorvoviaUser

        ' List controls are loaded before the first automatic refresh.
        LoadListControls()

        If Me.EnableAutoDataLoading Then
            Me.RefreshData()
        End If

    End Sub 'InitCommon

    Public ReadOnly Property SysArgs As ISystemArguments
        Get
            Return Me.mSysArgs
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property BusinessObject As BO.TranslatableControl
        Get
            ' TryCast returns Nothing when DataObject holds some other type.
            Return TryCast(Me.DataObject, BO.TranslatableControl)
        End Get
        Set(value As BO.TranslatableControl)
            Me.DataObject = value
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property IsUserControl As CheckState
        Get
            Return Me.ChkIsUserControl.CheckState
        End Get
        Set(value As CheckState)
            Me.ChkIsUserControl.CheckState = value
        End Set
    End Property

    Public Sub LoadListControls()

        ' The caller's auto-refresh setting is saved and restored, so loading list controls never
        ' triggers a refresh.
        Dim boolSaveValue As Boolean = Me.AutoRefreshOnFilterChanged

        Me.AutoRefreshOnFilterChanged = False

        Me.AutoRefreshOnFilterChanged = boolSaveValue

    End Sub

    Private Sub TranslatableControlListControl_FetchGridArguments(ByVal sender As Object, ByVal gridRefreshArgs As GridRefreshArguments) Handles Me.FetchGridArguments

        Dim oFilterArgs As New FilterArguments(Me.BusinessObject.TableName)

        oFilterArgs.Clear()

        If Me.HideDeleted Then
            ' When deleted rows are hidden, only rows whose DeletedDate is on or after the
            ' control's DeletedDate are fetched.
            oFilterArgs.AddParameter("DeletedDate", Me.DeletedDate, ">=")
        End If

        ' The check box allows a grayed state, and Indeterminate means "no filter". Only Checked
        ' or Unchecked adds an IsUserControl parameter, so the initial Nothing value lists every
        ' record.
        If Me.IsUserControl <> CheckState.Indeterminate Then oFilterArgs.AddParameter(Of CheckState)("IsUserControl", Me.IsUserControl)

        gridRefreshArgs.DapperFilterArgs = oFilterArgs.ToDapperFilterArguments

    End Sub 'FetchGridArguments

    Public Overrides Sub RefreshData()
        ' A refresh is skipped while the grid is being updated, to avoid re-entry.
        If Me.GridUpdateInProgress Then Exit Sub

        Try

            'Grid normally loads results without columns already defined
            'this means that any privately changed layouts are not preserved on refresh of data
            'Should the DevExpress grid change behaviour prior to v17.2 this code may not be necessary
            If Me.GridView IsNot Nothing Then
                ' Columns are cleared only when no custom layout is loaded. AfterRefreshData then
                ' rebuilds visibility and widths on the fresh columns.
                If Not Me.CustomLayoutLoaded Then
                    Me.GridView.Columns.Clear()
                End If
            End If

            MyBase.RefreshData()

        Catch ex As Exception
            Me.mSysArgs.ShowErr(Me, ex)
        End Try

    End Sub 'RefreshData

#End Region 'Public Properties And Methods

#Region " Grid Maintenance Methods"

    Public Function SaveChanges() As Boolean
        Return Me.HandleGridSave()
    End Function

#End Region 'Grid Maintenance Methods

#Region " Master Form "

    Public Overrides Sub EditRecordShow(sender As Object, ByVal e As EditRecordShowArguments)

        Try

            Dim intId As Integer = 0

            ' Single Insert with default values
            Dim iDefaultValues As New List(Of DefaultValue)()
            ' A new record starts with IsUserControl set to the current filter state.
            iDefaultValues.Add(New DefaultValue("IsUserControl", Me.IsUserControl))

            'Selected record edit - any window edit cancellation handling if any needs to be dealt with here
            '  as an event such as Cancel event.
            If e.KeyValues Is Nothing Then

                Dim oEdit As New Torvovia.WinUI.Dapper.Forms.TranslatableControlEdit(Me.mSysArgs)

                oEdit.OpenForm(intId, iDefaultValues)

                If Not oEdit.UiHasErrors.IsSuccessful Then
                    'do nothing
                End If

            Else 'edit record specified

                'Fetch one primary key value from list object as integer
                If TypeOf (e.KeyValues) Is IList Then
                    ' Only the first key of a multi-selection is opened.
                    intId = CInt(DirectCast(e.KeyValues, IList)(0))
                Else
                    intId = CInt(e.KeyValues)
                End If

                'does form already exist (visible or minimized)
                For Each oForm As Form In System.Windows.Forms.Application.OpenForms
                    ' Edit forms for different records may be open at once. Only a form for the
                    ' same Id is reused, restored if minimized and brought to front.
                    If oForm.Name = "TranslatableControlEdit" Then
                        If Not oForm.IsDisposed Then
                            Dim oOpenEdit As Torvovia.WinUI.Dapper.Forms.TranslatableControlEdit = DirectCast(oForm, Torvovia.WinUI.Dapper.Forms.TranslatableControlEdit)
                            If CInt(oOpenEdit.Id) = intId Then ' we may have more than one edit form open for different records
                                'yes - restore if minimized else make visible
                                With oOpenEdit
                                    If .WindowState = FormWindowState.Minimized Then
                                        .WindowState = FormWindowState.Normal
                                    End If
                                    .Visible = True
                                    .BringToFront()
                                End With
                                Exit Sub
                            End If
                        End If 'not disposed
                    End If 'is edit form
                Next

                'No - not currently open (or at least we didn't find it)
                '   so add a new form
                Dim oEdit As New Torvovia.WinUI.Dapper.Forms.TranslatableControlEdit(Me.mSysArgs)

                oEdit.OpenForm(intId, iDefaultValues)

            End If

        Catch ex As Exception

            'Unable to open Screen form: Name. Err: ...
            Me.mSysArgs.ShowErr(Me, Me.GetType.Name & "." & Reflection.MethodBase.GetCurrentMethod.Name, ex)

        End Try

    End Sub 'EditRecordShow

    Public Overrides Sub DeleteRecordShow(ByVal sender As Object, ByVal e As DeleteRecordShowArguments)

        Dim cMessageTitle As String = "Delete Translatable Control Record"

        Dim oList As List(Of Object)
        If TypeOf (e.KeyValues) Is IList Then
            oList = CType(e.KeyValues, List(Of Object))
            ' An empty selection is reported and nothing is asked or deleted.
            If oList.Count = 0 Then
                DevExpress.XtraEditors.XtraMessageBox.Show("No records have been selected", "Delete Translatable Control record(s)", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Exit Sub
            End If
        Else
            ' A single key is wrapped in a list, so one loop handles both cases.
            oList = New List(Of Object) From {e.KeyValues}
        End If

        'Check Business rules and Referential Integrity
        '  This is where we should check if the record can be deleted
        Dim strMessage As String = ""
        ' Permanent wording is only used when the user may enforce deletes and deleted rows are
        ' being shown.
        If Me.AllowEnforcedDelete AndAlso Not Me.HideDeleted Then strMessage = "Do you want to PERMANENTLY "

        ' Button2 makes No the default, so pressing Enter does not delete.
        If DevExpress.XtraEditors.XtraMessageBox.Show(strMessage & "Delete the " & oList.Count.ToString() & " selected Translatable Control record(s)?", "Delete Translatable Control Records", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.No Then
            Exit Sub
        End If

        Dim objResult As IMethodResult

        ' business rules and referential integrity to be checked here.
        For Each primaryKeyValue In oList
            ' Keys that no longer exist skip the rule check but stay in oList, so they are still
            ' passed to DeleteRecordsByIds.
            If Not Me.BusinessObject.RecordExists(primaryKeyValue) Then
                Continue For
            End If

            ' Every selected key passes the rule check before anything is deleted. A failure, or a
            ' warning the user declines, abandons the whole batch.
            objResult = Me.BusinessObject.DeleteRecordOk(primaryKeyValue, False)
            Select Case objResult.Result
                Case IMethodResult.MethodResultStatus.Pass

                Case IMethodResult.MethodResultStatus.Warning
                    ' A warning that carries an error message is treated as a block. It is shown
                    ' and the delete stops without asking.
                    If Len(objResult.ErrorMessage) > 0 Then
                        DevExpress.XtraEditors.XtraMessageBox.Show(objResult.ErrorMessage, cMessageTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Exit Sub
                    Else
                        If DevExpress.XtraEditors.XtraMessageBox.Show("Warning: " & ControlChars.NewLine &
                                                objResult.WarningMessage & ControlChars.NewLine &
                                                "Continue ?",
                                               "Remove Translatable Control Record",
                                                MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
                            Exit Sub
                        End If
                    End If

                Case Else
                    Me.mSysArgs.ShowErr(Me, objResult)
                    Exit Sub

            End Select

        Next primaryKeyValue

        Try

            ' Cache events so that we can rebuild whatever explorers we need
            ' so that the entity deletes appear in all explorers across all tasks
            Me.objObjectEvents.CacheStart()

            ' Set the Businessobjects Enforced Delete value to whatever the sysargs
            '  single or multi record delete has set.
            ' May not always actually delete records, but will mark them as delete enforced.
            Me.BusinessObject.EnforceDelete = Me.AllowEnforcedDelete And Not Me.HideDeleted

            ' EnforceDelete was set just above from the same AllowEnforcedDelete and HideDeleted
            ' test used for the "PERMANENTLY" wording, so the prompt matches what is sent.
            objResult = Me.BusinessObject.DeleteRecordsByIds(oList.ToArray, False)

            If objResult.Result <> IMethodResult.MethodResultStatus.Pass Then
                ' Queued object events are discarded so other views are not told about a delete
                ' that did not pass.
                Me.objObjectEvents.CacheDrop()
                Me.mSysArgs.ShowErr(Me, objResult)
                Exit Sub
            End If

            ' Everything was toasted so inform interested parties that entity and dependant entities
            ' have been deleted.
            Me.mSysArgs.ObjectEvents.ObjectChanged(Me.BusinessObject.GetType.Name, IObjectEvents.zalbeRexAction.eDeleted, oList)

            'Give the object events time to be processed before the cached events are committed,
            'so that the same primary key values are not reported as missing more than once.
            Threading.Thread.Sleep(1000)

            ' Now we can commit the scheduled object events that trigger all the parent / child
            '  explorer rebuilds / deletes etc.
            Me.objObjectEvents.CacheCommit()

            ' The date moves to the server date only when the list uses a deleted date and hides
            ' deleted rows.
            If Me.UsesDeletedDate AndAlso Me.HideDeleted Then
                Me.DeletedDate = Me.mSysArgs.GetServerDate
            End If

        Catch ex As Exception

            Me.objObjectEvents.CacheDrop()

            ' do not have to toast anything as the transaction has been aborted by the error 
            Me.mSysArgs.ShowErr(Me, Me.GetType.Name & "." & Reflection.MethodBase.GetCurrentMethod.Name, ex)

        End Try

    End Sub 'DeleteRecordShow

    Private Sub TranslatableControlListControl_AfterRefreshData(ByVal sender As Object) Handles Me.AfterRefreshData

        If Me.GridView Is Nothing Then Exit Sub

        ' A loaded custom layout takes precedence over the default column setup below.
        If Me.CustomLayoutLoaded Then Exit Sub

        Try

            With Me.GridView

                .BeginUpdate()

                ' Set column order and visible columns.

                Dim iColumns As New List(Of String)

                If .Columns.Count > 0 Then

                    ' The first column is always hidden. The time stamp column is always hidden
                    ' too, and Is User Control is hidden only when the filter is Unchecked.
                    iColumns.Add(.Columns(0).FieldName)
                    If Me.IsUserControl = CheckState.Unchecked Then iColumns.Add("Is User Control")
                    iColumns.Add("Concur Time Stamp")

                    For Each columnName In iColumns
                        UIHelper.DevExpressGrid.HideGridColumn(Me.GridView, columnName)
                    Next

                    ' Set columns editable. Not colID
                    If Me.GridEditable Then
                        ' default the state to what is in the properties window
                        ' Set the state of columns AllowFocus and AllowEdit I.E. editable
                        For Each oColumn As DevExpress.XtraGrid.Columns.GridColumn In .Columns
                            If oColumn.Visible Then
                                Dim columnName As String = oColumn.FieldName
                                oColumn.OptionsColumn.AllowEdit = True
                            End If
                        Next 'oColumn
                    End If

                    Select Case Me.ParentKeyColumnName
                        Case "IsUserControl"
                            .Columns("IsUserControl").Visible = False
                            .Columns("Is User Control").Visible = False
                    End Select

                    Me.VisibleColumnIndexesReset()

                    ' If the focused column has just been hidden, focus moves to the first visible
                    ' column that allows focus.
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

                    ' Set column alignment by data type.
                    UIHelper.XtraGridViewSetAllGridColumnAlignsByDataType(Me.GridView)

                    ' Best fit runs first, so a saved layout loaded next overrides these widths.
                    .OptionsView.ColumnAutoWidth = False
                    .BestFitColumns()

                    LoadGridLayout(Me.mSysArgs)

                End If

            End With

        Catch ex As Exception
            'Grid Columns Not Set-up
            Me.mSysArgs.ShowErr(Me, Me.GetType.Name & "." & Reflection.MethodBase.GetCurrentMethod.Name, ex)
        Finally
            ' This runs on every path after BeginUpdate, so the view is never left locked.
            Me.GridView.EndUpdate()
        End Try

    End Sub 'AfterRefreshData

    Private Sub ObjObjectEvents_EvtObjectChanged(ByVal objectType As String, ByVal action As IObjectEvents.zalbeRexAction, ByVal values As Object) Handles objObjectEvents.evtObjectChanged

        ' Events can still arrive after disposal, and they are ignored.
        If Me.IsDisposed Then
            Exit Sub 'don't do anything
        End If

        Try


            ' Events raised by this grid's own refresh are ignored here.
            If Me.GridUpdateInProgress Then ' Here we catch all the refresh actions within the grid and stop the object changed process
                Exit Sub
            End If

            ' Object events may arrive off the UI thread. The handler re-enters itself through
            ' Invoke and the outer call returns.
            If Me.InvokeRequired Then
                Me.Invoke(Sub() ObjObjectEvents_EvtObjectChanged(objectType, action, values))
                Exit Sub
            End If

            Select Case objectType
                Case "TranslatableControl"
                    Select Case action

                        Case IObjectEvents.zalbeRexAction.eInsert,
                        IObjectEvents.zalbeRexAction.eUpdate
                            ' While the grid is editable, insert and update events do not refresh
                            ' the grid.
                            If GridEditable Then Exit Sub
                            ' Only push a change in grid data if we are currently looking at the grid.
                            CheckForChangesAndRefreshData(values, "")

                        Case IObjectEvents.zalbeRexAction.eDeleted
                            ' Only push a change in grid data if we are currently looking at the grid.
                            With Me.gvList
                                ' Focus stays near the removed row and is clamped to the new last
                                ' row. For example, with 10 rows, focus on handle 9 and one row
                                ' removed, focus moves to handle 8.
                                Dim recToSelect As Integer = .FocusedRowHandle
                                Me.BaseRowRemoveById(values, "")
                                If recToSelect > .RowCount - 1 Then recToSelect = .RowCount - 1
                                .SelectRow(recToSelect)
                            End With

                        Case IObjectEvents.zalbeRexAction.eEnforcedDelete
                            'Drop through will cause a full refresh - currently better than leaving an out of date record set on the screen
                            CheckForChangesAndRefreshData()

                    End Select
            End Select

        Catch ex As Exception
            Me.mSysArgs.ShowErr(Me, Me.GetType.Name & "." & Reflection.MethodBase.GetCurrentMethod.Name, ex)
        End Try

    End Sub

    Private Sub ObjObjectEvents_EvtSendMessage(ByVal messageId As Long, ByVal message As Object) Handles objObjectEvents.evtSendMessage

        If Me.IsDisposed Then
            Exit Sub
        End If

    End Sub 'MessageSend

#End Region 'Master Form

#Region " Print Features "

#Region "Print Criteria "

    ''' <summary>
    ''' Build all the report specific criteria into a string  and send back. Used when dealing with runtime parameters.
    ''' </summary>
    ''' <returns>String of runtime report criteria</returns>
    Private Function GetReportCriteria() As String

        ' Criteria is shared, so it is emptied first to stop earlier prints' text from
        ' accumulating.
        Criteria.Length = 0
        'check each of the report filter components for a value
        If Me.IsUserControl <> CheckState.Indeterminate Then
            CriteriaAdd(String.Format("Is User Control = {0}", ChkIsUserControl.CheckState.ToString))
        End If

        Return Criteria.ToString

    End Function 'GetReportCriteria

#End Region 'Print Criteria

#Region "Print, PrintPreview "

    Public Overrides Sub PrintGrid(ByVal previewFirst As Boolean)

        ' Set up the defaults
        Dim oOptions As New BeforeGridPrintEventArguments

        Try

            'build report criteria
            With oOptions
                .Title = "Translatable Control List"
                .SubTitle = ""
                .Criteria = GetReportCriteria()
                .UserName = Me.mSysArgs.AppUserName
                .FooterText = ""
                ' All columns count here, hidden ones included. For example, the ten defined
                ' columns give landscape.
                .Landscape = Me.GridView.Columns.Count > 4
            End With

            ' First param controls preview or not .. criteria got from report options
            BasePrintGrid(previewFirst, oOptions)

        Catch ex As Exception
            Me.mSysArgs.ShowErr(Me, Me.GetType.Name & "." & Reflection.MethodBase.GetCurrentMethod.Name, ex)
        End Try

    End Sub 'PrintGrid

#End Region 'Print, PrintPreview

#End Region 'Print Features 

#Region " Delete Features "
    Private Sub TranslatableControlListControl_ReactivateDeleted(value As Object) Handles Me.ReactivateDeleted

        Try

            If TypeOf (value) Is IList Then

                Dim oValues As List(Of Object) = DirectCast(value, List(Of Object))

                For Each i In oValues

                Next i

            End If

        Catch ex As Exception
            Me.mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & Reflection.MethodBase.GetCurrentMethod.Name, ex)
        End Try

    End Sub 'ReactivateDeleted

    Private Sub TranslatableControlListControl_DeletedDateChanged(ByVal value As Date) Handles MyBase.DeletedDateChanged
        Try

            ' A deleted-date change refreshes only when auto-refresh on filter change is on.
            If Me.AutoRefreshOnFilterChanged Then
                Me.RefreshData()
            End If

        Catch ex As Exception
            Me.mSysArgs.ShowErr(Me, ex)
        End Try

    End Sub

#End Region 'Delete Features

#Region " Changed Methods "

    Private Sub ChkIsUserControl_EditValueChanged(sender As Object, e As EventArgs) Handles ChkIsUserControl.EditValueChanged
        Try

            ' The filter change refreshes only when auto-refresh on filter change is on.
            If Me.AutoRefreshOnFilterChanged Then
                Me.RefreshData()
            End If

        Catch ex As Exception
            Me.mSysArgs.ShowErr(Me, ex)
        End Try

    End Sub

#End Region 'Changed Methods 

End Class 'TranslatableControlListControl
End Namespace
