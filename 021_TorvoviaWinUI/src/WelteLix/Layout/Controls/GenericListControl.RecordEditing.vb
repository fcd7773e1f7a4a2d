' Opens edit forms for grid records, deletes records and keeps the grid in step with object change
' events. Edit and delete requests resolve a list data object from the focused row's table name
' and pass the row's first column as the record id. RecordEditByDataObject checks protection and
' then either reuses an open generic edit form or builds a new one, generic or custom. Deletions
' are wrapped in an objObjectEvents cache that is committed on success and dropped on cancel or
' error. ObjectTypeDataInit fills OTDs, and the ObjectChanged handler does nothing until that list
' exists, so it must run after the grid's DataSource is set.
Imports System.Reflection
Imports System.Windows.Forms
Imports DevExpress.XtraGrid
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports Torvovia.Interfaces.WelteLix
Imports Torvovia.WinUI.CoreAssistants
Imports Torvovia.WinUI.Helpers
Imports Torvovia.WinUI.WelteLix.Layout.Forms
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid

Namespace WelteLix.Layout.Controls
Partial Public Class GenericListControl
    Inherits GenericBaseUserControl
    Implements IGenericListControl

    ''' <summary>
    ''' The event is swallowed until the control is initialised, so listeners never see row updates
    ''' raised while the grid is being loaded.
    ''' </summary>
    Private Sub BslGridView_RowUpdated(sender As Object, e As RowObjectEventArgs) Handles BslGridView.RowUpdated
        If Not Initialised Then Return
        RaiseEvent GridViewRowUpdated(sender, e)
    End Sub

    ''' <summary>
    ''' Both branches return False, so this implementation never reports an activated form, and any
    ''' reuse of an existing form has to come from an override.
    ''' </summary>
    Public Overridable Function ExistingEditFormActivated(ByVal formName As String, ByVal id As Object) As Boolean
        If Not Initialised Then Return False

        Return False
    End Function

    ''' <summary>
    ''' Errors from the refresh are reported through ShowEx with the handler name instead of
    ''' escaping the click handler.
    ''' </summary>
    Private Sub BtnRefresh_Click(sender As Object, e As EventArgs) Handles BtnRefresh.Click

        Try
            GridRefresh()

        Catch ex As Exception
            ShowEx(MethodBase.GetCurrentMethod().Name, ex)
        End Try

    End Sub

    Private Sub SelectionCriteriaCalc()

        Dim Ret As String = String.Empty

        SelectionCriteria = Trim(Ret)

    End Sub

#Region "Change Grid Data"

    ''' <summary>
    ''' Returns True only when the record opens and its public IsProtected property is True. As a
    ''' side effect it opens the record on datObject. errMsg is set only when the open fails, so
    ''' callers must treat "False with a message" differently from a plain False.
    ''' </summary>
    Private Function DataObjectIsProtected(datObject As IRGDataObject, id As Object, ByRef errMsg As String) As Boolean

        If datObject Is Nothing Or id Is Nothing Then Return False

        ' An id of Guid.Empty or 0 marks a record that is not yet saved, so there is nothing to
        ' protect. Ids of other types go on to the property check.
        If TypeOf id Is Guid Then
            If CType(id, Guid) = Guid.Empty Then Return False
        ElseIf TypeOf id Is Integer Then
            If CType(id, Integer) = 0 Then Return False
        End If


        ' The property is looked up on the runtime type by reflection, so a data object type
        ' without a public instance IsProtected property is never treated as protected.
        Dim isProtectedProperty As PropertyInfo = datObject.GetType().GetProperty("IsProtected", BindingFlags.Instance Or BindingFlags.Public)

        If isProtectedProperty Is Nothing Then Return False

        ' The record is opened first so that IsProtected is read for this id and not for whatever
        ' record the object held before.
        Dim RetMeth = datObject.OpenRecord(id)
        If RetMeth.Result <> IMethodResult.MethodResultStatus.Success Then
            errMsg = String.Format("Unable to {0} record. {1}", datObject.ClassNameAsWords(), RetMeth.ErrorMessage)
            Return False
        End If

        Return CBool(isProtectedProperty.GetValue(datObject, Nothing))
    End Function

    ''' <summary>
    ''' Returns the edit form that was activated or created, or Nothing when a protected record
    ''' blocks a non-super-admin user or the protection check could not open the record. Super
    ''' admins may edit protected records.
    ''' </summary>
    Public Function RecordEditByDataObject(ByVal datObject As IRGDataObject, ByVal value As Object) As Object

        Dim errMsg As String = String.Empty

        If DataObjectIsProtected(datObject, value, errMsg) Then
            If SysArgs.IsSuperAdminUser = False Then
                MessageBoxHelper.MessageBoxShowWarn("Unable to edit a protected record.", "")
                Return Nothing
            End If
        ElseIf errMsg.Length > 0 Then
            MessageBoxHelper.MessageBoxShowErr(errMsg, "")
            Return Nothing
        End If

        ' Edit forms are found by convention: a data object type named Order maps to the form name
        ' "OrderEdit" and to the type "<VisualAsm name>.OrderEdit" in VisualAsm.
        Dim editFormName As String = String.Format("{0}Edit", datObject.GetType().Name)
        Dim editFormTypeName As String = String.Format("{0}.{1}", VisualAsm.GetName().Name, editFormName)

        Dim editFormType As Type = VisualAsm.GetType(editFormTypeName)

        ' When no custom form type exists, the generic form is used. Open forms are searched first
        ' so that each record id has only one generic edit form.
        If editFormType Is Nothing Then

            Dim openForms As FormCollection = System.Windows.Forms.Application.OpenForms
            For formIndex As Integer = 0 To openForms.Count - 1
                If openForms(formIndex).Name = editFormName Then

                    ' Any open form with this name is cast to GenericEditForm; a form of another
                    ' type with the same name would raise an InvalidCastException.
                    Dim FormCreated As GenericEditForm = CType(openForms(formIndex), GenericEditForm)
                    If FormCreated.Id.Equals(value) Then

                        ' A minimized form is restored before it is activated; otherwise Activate
                        ' would leave it out of sight.
                        If FormCreated.WindowState = FormWindowState.Minimized Then
                            FormCreated.WindowState = FormWindowState.Normal
                        End If

                        FormCreated.Activate()
                        FormCreated.BringToFront()

                        Return openForms(formIndex)
                    Else
                        ' A form for the same data type but a different id is skipped, and the
                        ' search goes on to the other open forms.
                        FormCreated = Nothing
                    End If

                End If
            Next

            Dim newEditForm As New GenericEditForm(Me.SysArgs)

            With newEditForm

                ' The name matches editFormName, so the open-form search above finds this form the
                ' next time the same record is edited.
                .Name = String.Format("{0}Edit", datObject.GetType().Name)

                .InitDataObject(datObject, ParentForm)
                .OpenForm(value, ParentForm, 0)

                ' bIsId is True for a new record: value is Nothing, Integer 0 (CInt(value) =
                ' Nothing compares with 0), or Guid.Empty. Other id types leave it False.
                Dim bIsId As Boolean

                If value Is Nothing Then
                    bIsId = True
                ElseIf TypeOf value Is Integer Then
                    bIsId = CInt(value) = Nothing
                ElseIf TypeOf value Is Guid Then
                    bIsId = Guid.Empty.Equals(value)
                End If

                If bIsId Then

                    ' A new record takes its defaults from the GricSurface property controls.
                    ' Filter properties are applied again after
                    ' RefreshDependantControlDataSources, so they are set once more after the
                    ' dependent data sources have been reloaded.
                    .DefaultPropertyValues = GricSurface.GetPropertyControlsWithoutIgnoreValues()

                    .GenericListControlFilterPropertiesApply()

                    .RefreshDependantControlDataSources()

                    .GenericListControlFilterPropertiesApply()

                    .AfterDefaultPropertyValuesSet()
                End If

                Return newEditForm
            End With
        Else

            ' The custom form type needs a public constructor that takes SysArgs, and it must
            ' derive from GenericEditForm or the CType below throws. This path never reuses open
            ' forms. Filter properties are applied only when value is Nothing, not for 0 or
            ' Guid.Empty.
            Dim ctorArgs() As Object = {SysArgs}
            Dim customEditForm As Object = Activator.CreateInstance(editFormType, ctorArgs)

            With CType(customEditForm, GenericEditForm)

                .DefaultPropertyValues = GricSurface.GetPropertyControlsWithoutIgnoreValues()

                .OpenForm(value, ParentForm, 0)

                If value Is Nothing Then
                    .GenericListControlFilterPropertiesApply()
                End If

            End With

            Return customEditForm

        End If

    End Function

    Private Sub BslGridControl_DoubleClick(sender As Object, e As EventArgs) Handles BslGridControl.DoubleClick
        If Not Initialised Then Return

        GridControlDoubleClick(sender, e)
    End Sub

    ''' <summary>
    ''' When in-grid editing is switched on and adding is allowed, the new row is pre-filled from
    ''' the GricSurface property controls. A control whose PropertyName has no matching column in
    ''' the row's table is skipped.
    ''' </summary>
    Private Sub BslGridView_InitNewRow(sender As Object, e As DevExpress.XtraGrid.Views.Grid.InitNewRowEventArgs) Handles BslGridView.InitNewRow
        Try

            If ActivateGridEditToolStripMenuItem.Checked = False Or AllowAdd = False Then Exit Sub

            Dim currView As GridView = TryCast(sender, GridView)

            Dim currControls As List(Of PropertyControl) = GricSurface.GetPropertyControlsWithoutIgnoreValues

            Dim row As DataRow = currView.GetDataRow(e.RowHandle)

            Dim currTable As DataTable = row.Table

            For Each Ctl As PropertyControl In currControls
                If currTable.Columns.IndexOf(Ctl.PropertyName) > -1 Then
                    row.Item(Ctl.PropertyName) = GricSurface.GetControlValue(CType(Ctl.Control, Windows.Forms.Control))
                End If
            Next

        Catch ex As Exception
            ShowEx(MethodBase.GetCurrentMethod().Name, ex)
        End Try

    End Sub

    ''' <summary>
    ''' A hit test at the current mouse position keeps double-clicks that miss the view from doing
    ''' anything. In SelectMode a double-click on a row opens nothing here. With no focused row, the
    ''' table name is empty and a new-record form opens if adding is allowed.
    ''' </summary>
    Public Sub GridControlDoubleClick(sender As Object, e As EventArgs)

        Dim view = CType(CType(sender, GridControl).FocusedView, GridView)

        If view Is Nothing Then Exit Sub

        Dim hi As DevExpress.XtraGrid.Views.Base.ViewInfo.BaseHitInfo = view.CalcHitInfo(view.GridControl.PointToClient(Control.MousePosition))

        If Not hi.IsValid Then Exit Sub

        Dim datRow As DataRow = GetFocusedViewsDataRow()
        If (datRow IsNot Nothing) AndAlso (Mode = IGenericListControl.ListFormModeIndex.SelectMode) Then
            Exit Sub
        End If

        Dim listDataObject As IRGDataObject = DataObject.FetchListDataObjectByTableName(GetDataRowTableName(datRow))

        If datRow Is Nothing Then
            ' No Rows.
            If AllowAdd And Me.Enabled Then
                Me.RecordEditByDataObject(listDataObject, Nothing)
            End If
            Exit Sub
        End If

        If AllowChange Then
            ' Column 0 of the row is taken as the record id. RecordChange, RecordDelete and the
            ' expansion helpers use the same convention.
            Me.RecordEditByDataObject(listDataObject, datRow(0))
        End If

    End Sub

    ''' <summary>
    ''' A negative focused handle (for example a group row or the new-item row) gives Nothing. If
    ''' the focused view is not a GridView, the cast fails, the error is shown and Nothing is
    ''' returned.
    ''' </summary>
    Public Function GetFocusedViewsDataRow() As DataRow
        Try
            Dim bslView As GridView = CType(GridControl.FocusedView, GridView)

            If bslView.FocusedRowHandle < 0 Then
                Return Nothing
            End If

            Return bslView.GetDataRow(bslView.FocusedRowHandle)

        Catch ex As Exception
            ShowEx(MethodBase.GetCurrentMethod().Name, ex)
            Return Nothing
        End Try
    End Function

    Private Function GetDataRowTableName(datRow As DataRow) As String
        If datRow Is Nothing Then Return String.Empty
        Return datRow.Table.TableName
    End Function

    ''' <summary>
    ''' Opens the focused row for editing like a double-click does, but without the AllowChange and
    ''' SelectMode checks.
    ''' </summary>
    Public Overridable Sub RecordChange()

        Dim datRow As DataRow = GetFocusedViewsDataRow()
        If datRow Is Nothing Then Exit Sub

        Dim listDataObject As IRGDataObject = DataObject.FetchListDataObjectByTableName(GetDataRowTableName(datRow))

        Me.RecordEditByDataObject(listDataObject, datRow(0))

    End Sub

    ''' <summary>
    ''' Uses the control's own DataObject rather than a table-specific list object, and shows any
    ''' exception as an error message.
    ''' </summary>
    Public Overridable Sub RecordEdit(Value As Object)
        Try
            Me.RecordEditByDataObject(DataObject, Value)

        Catch ex As Exception
            ShowErrMsg(String.Format("{0}.{1} Error: {2}", Name, MethodBase.GetCurrentMethod().Name, ex.ToString()))
        End Try
    End Sub

    ''' <summary>
    ''' Every outcome of the delete ends the cache started below. Success commits it; a declined
    ''' prompt, a failed pre-check, a protected single record or an exception drops it.
    ''' </summary>
    Public Overridable Sub RecordDelete()

        Dim recordId As Object
        Dim permanentWord As String = String.Empty
        Dim listDataObject As IRGDataObject
        Dim strErrMessage As String = String.Empty

        Try


            Dim datRow As DataRow = GetFocusedViewsDataRow()
            If datRow Is Nothing Then Exit Sub

            listDataObject = DataObject.FetchListDataObjectByTableName(GetDataRowTableName(datRow))

            Dim objNameAsWords As String = listDataObject.ClassNameAsWords()

            objObjectEvents.CacheStart()

            ' Multi-select asks once for all selected rows. Example with 3 rows and EnforceDelete:
            ' "Remove permanently  3 <object> record(s)". Protected rows are skipped with a
            ' warning each, and the first failure throws into the catch, which drops the cache.
            If AllowMultiSelect Then

                If listDataObject.EnforceDelete Then
                    permanentWord = "permanently "
                End If

                Dim RowHandles() As Integer = BslGridView.GetSelectedRows()

                Dim YesNo As MsgBoxResult = MsgBox(String.Format("Remove {0} {1} {2} record(s)", permanentWord, RowHandles.Length, objNameAsWords), CType(MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, MsgBoxStyle), String.Format("Remove selected records {0}", permanentWord))

                If YesNo = MsgBoxResult.Yes Then

                    With listDataObject

                        For Each rowHandle As Integer In RowHandles

                            recordId = BslGridView.GetDataRow(rowHandle)(0)

                            If DataObjectIsProtected(listDataObject, recordId, strErrMessage) Then
                                MessageBoxHelper.MessageBoxShowWarn("Unable to delete a protected record.", "")
                                Continue For
                            ElseIf strErrMessage.Length > 0 Then
                                Throw New Exception(strErrMessage)
                            End If

                            Dim Ret As IMethodResult = .DeleteRecord(recordId, True, True)
                            If Ret.Result <> IMethodResult.MethodResultStatus.Success Then
                                Throw New Exception(Ret.ErrorMessage)
                            End If

                        Next
                    End With
                    ' The multi-select path commits per object type and then exits before the
                    ' CacheCommit at the end. Deleted rows are not removed from the table here as
                    ' they are in the single-row path.
                    objObjectEvents.CacheObjectTypeCommit()
                Else
                    objObjectEvents.CacheDrop()
                End If

                Exit Sub

            Else



                ' For a single row, DeleteRecordOK runs as a pre-check. If it fails, its message
                ' is shown (nothing is shown when the message is empty) and the delete is
                ' cancelled. If it returns a warning, the user must confirm with OK; otherwise a
                ' plain yes/no prompt is shown.
                recordId = datRow(0)

                If DataObjectIsProtected(listDataObject, recordId, strErrMessage) Then
                    MessageBoxHelper.MessageBoxShowWarn("Unable to delete a protected record.", "")
                    objObjectEvents.CacheDrop()
                    Exit Sub
                End If

                With listDataObject
                    Dim RetMeth = .OpenRecord(recordId)
                    If RetMeth.Result <> IMethodResult.MethodResultStatus.Success Then
                        Throw New Exception(RetMeth.ErrorMessage)
                    End If

                    ' A record that is already marked deleted can only be removed permanently, so
                    ' EnforceDelete is switched on and the prompt wording changes.
                    If .IsDeletedRecord() Then
                        .EnforceDelete = True
                        permanentWord = "permanently "
                    End If

                    Dim DelOk As IMethodResult = .DeleteRecordOK(recordId, False)

                    If DelOk.Result <> IMethodResult.MethodResultStatus.Success Then

                        If DelOk.ErrorMessage.Length > 0 Then

                            MsgBox(DelOk.ErrorMessage, MsgBoxStyle.OkOnly, String.Format("Remove {0} Record", objNameAsWords))

                        End If

                        objObjectEvents.CacheDrop()
                        Exit Sub

                    End If

                    If DelOk.WarningMessage.Length > 0 Then

                        If MsgBox("Warning: " & vbNewLine & DelOk.WarningMessage & vbNewLine & "Continue ?", MsgBoxStyle.OkCancel, String.Format("Remove {0} record {1}", objNameAsWords, permanentWord)) = MsgBoxResult.Ok Then

                            DelOk = .DeleteRecord(recordId, True, True)

                            If DelOk.Result <> IMethodResult.MethodResultStatus.Success Then
                                Throw New Exception(DelOk.ErrorMessage)
                            End If
                            ' The row is taken out of the DataTable directly after a successful
                            ' delete, so the grid updates without a full refresh.
                            datRow.Table.Rows.Remove(datRow)
                        End If

                    Else
                        If UserSaysYesToRecordDelete(.UniqueDescription, String.Format("Remove {0} record {1}", objNameAsWords, permanentWord), permanentWord) Then

                            DelOk = .DeleteRecord(recordId, True, True)

                            If DelOk.Result <> IMethodResult.MethodResultStatus.Success Then
                                Throw New Exception(DelOk.ErrorMessage)
                            End If
                            datRow.Table.Rows.Remove(datRow)
                        End If
                    End If

                End With

            End If

            ' Reached only by the single-row path, including when the user declined either prompt;
            ' in that case the commit takes place with no deletion made.
            objObjectEvents.CacheCommit()
        Catch ex As Exception
            objObjectEvents.CacheDrop()
            ShowErrMsg(Name & ".RecordDelete Error:", ex.ToString())
        End Try

    End Sub

    ''' <summary>
    ''' Builds, for example, "Do you want to permanently remove the selected record for
    ''' &lt;detail&gt;". The " for" part is left out when the detail is empty, and No is the default
    ''' button.
    ''' </summary>
    Private Function UserSaysYesToRecordDelete(szDetail As String, szTitle As String, permanentText As String) As Boolean

        Dim strSaveRecMessage As String = String.Format("Do you want to {0}remove the selected record", permanentText)

        If Len(szDetail) > 0 Then
            strSaveRecMessage &= " for " & szDetail
        End If

        Return MsgBox(strSaveRecMessage, MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, szTitle) = MsgBoxResult.Yes

    End Function

    ''' <summary>
    ''' Rebuilds OTDs from the grid's DataSource. A single DataTable maps to the control's own
    ''' DataObject; a DataSet maps each table to its list data object. Any other source leaves OTDs
    ''' empty, so every object change event is then ignored.
    ''' </summary>
    Public Sub ObjectTypeDataInit()

        Dim DataSource = BslGridControl.DataSource

        OTDs = New List(Of ObjectTypeData)()

        If TypeOf DataSource Is DataTable Then
            Dim _DataSource = CType(DataSource, DataTable)
            OTDs.Add(New ObjectTypeData(Me.DataObject, _DataSource, GetViewByTableName(_DataSource.TableName)))
            Return
        End If

        If TypeOf DataSource Is DataSet Then


            For Each _DataSource As DataTable In CType(DataSource, DataSet).Tables

                OTDs.Add(New ObjectTypeData(Me.DataObject.FetchListDataObjectByTableName(_DataSource.TableName), _DataSource, GetViewByTableName(_DataSource.TableName)))
            Next

        End If

    End Sub

    ''' <summary>
    ''' Every view's DataSource is cast to DataView and matched on its table name. Nothing is
    ''' returned when no view shows the table.
    ''' </summary>
    Private Function GetViewByTableName(tableName As String) As GridView

        For Each vw As GridView In BslGridControl.Views
            If CType(vw.DataSource, DataView).Table.TableName = tableName Then
                Return vw
            End If
        Next

        Return Nothing

    End Function

    ''' <summary>
    ''' The first OTDs entry whose data object has a matching ObjectType handles the event. Events
    ''' for other types, or for a table with no view, are ignored.
    ''' </summary>
    Private Sub GenericListControl_ObjectChanged(ObjectType As String, Action As IObjectEvents.zalbeRexAction, id As Object) Handles Me.ObjectChanged

        If Me.BslGridControl.DataSource Is Nothing Or IsDisposed Then Exit Sub
        If OTDs Is Nothing Then Exit Sub

        Try
            Dim oObjectTypeData As ObjectTypeData = Nothing

            For Each otd As ObjectTypeData In OTDs
                If otd.DataObject.ObjectType() = ObjectType Then
                    oObjectTypeData = otd
                    Exit For
                End If
            Next

            If oObjectTypeData Is Nothing Then Exit Sub
            If oObjectTypeData.View Is Nothing Then Return

            Dim tbleName As String = oObjectTypeData.Table.TableName
            Dim rowIndex As Integer
            Dim view As GridView

            Select Case Action

                Case IObjectEvents.zalbeRexAction.DataCreated

                    ' With more than one table (master-detail), the ids of expanded master rows
                    ' are saved before the refresh and expanded again afterwards, so the user's
                    ' expansion state is kept.
                    If OTDs.Count > 1 Then
                        Dim lstExpIds = GetExpandedIds(BslGridView)
                        GridRefresh()
                        ExpandByIds(BslGridView, lstExpIds)
                    Else
                        GridRefresh()
                    End If

                    view = Me.GetViewByTableName(tbleName)
                    If view Is Nothing Then Exit Sub

                    rowIndex = FindRowById(view, id)

                Case IObjectEvents.zalbeRexAction.Updated

                    If OTDs.Count > 1 Then
                        Dim lstExpIds = GetExpandedIds(BslGridView)
                        GridRefresh()
                        ExpandByIds(BslGridView, lstExpIds)
                    Else
                        GridRefresh()
                    End If

                    view = Me.GetViewByTableName(tbleName)
                    If view Is Nothing Then Exit Sub

                    rowIndex = FindRowById(view, id)
                    ' The updated row is scrolled into view only when it is still found after the
                    ' refresh.
                    If rowIndex > -1 Then
                        view.MakeRowVisible(rowIndex)
                    End If

                Case IObjectEvents.zalbeRexAction.Deleted

                    Dim deletedView As GridView = oObjectTypeData.View
                    Dim focusedRowHandle As Integer = deletedView.FocusedRowHandle
                    Dim blnRowDeleted As Boolean

                    ' An id of 0 or Guid.Empty names no single row, so the whole grid is
                    ' refreshed. Otherwise only that row is removed and focus is kept within
                    ' range: with 5 rows and focus on handle 4, deleting a row leaves RowCount 4,
                    ' so focus moves to 3.
                    If TypeOf id Is Integer AndAlso CInt(id) = Nothing Then
                        blnRowDeleted = True
                    ElseIf TypeOf id Is Guid AndAlso CType(id, Guid) = Guid.Empty Then
                        blnRowDeleted = True
                    End If

                    If blnRowDeleted Then
                        Me.GridRefresh()
                    Else
                        Me.RowRemoveById(oObjectTypeData.Table, id)
                        If focusedRowHandle > deletedView.RowCount - 1 Then focusedRowHandle = deletedView.RowCount - 1
                        deletedView.FocusedRowHandle = focusedRowHandle
                    End If

                    deletedView = Nothing

                Case IObjectEvents.zalbeRexAction.ValuesChanged

                    Me.GridRefresh()

            End Select

        Catch ex As Exception
            ' Errors are rethrown as an ApplicationException tagged with the control and method
            ' name rather than shown here.
            Throw New ApplicationException(String.Format("{0}.{1} Error: {2}", Name, MethodBase.GetCurrentMethod().Name, ex.ToString()))
        End Try

    End Sub

    ''' <summary>
    ''' Collects the column-0 ids of master rows that are currently expanded, skipping non-data
    ''' rows.
    ''' </summary>
    Private Function GetExpandedIds(vw As GridView) As List(Of Object)
        Dim ids As New List(Of Object)

        For i As Integer = 0 To vw.DataRowCount - 1
            If Not vw.IsDataRow(i) Then Continue For
            If Not vw.GetMasterRowExpanded(i) Then Continue For
            ids.Add(vw.GetDataRow(i)(0))
        Next

        Return ids
    End Function

    ''' <summary>
    ''' The detail data for each id is loaded through AddExpandData before the grid is
    ''' force-initialised and the rows are expanded. The expansion runs inside BeginUpdate/EndUpdate
    ''' to batch repainting, and ids that are no longer present are ignored.
    ''' </summary>
    Private Sub ExpandByIds(vw As GridView, ids As List(Of Object))
        AddExpandData(vw, ids)

        vw.GridControl.ForceInitialize()

        With vw
            .BeginUpdate()
            For Each id As Object In ids
                For i As Integer = 0 To vw.DataRowCount - 1
                    If Not .IsDataRow(i) Then Continue For
                    If .GetDataRow(i)(0).Equals(id) = False Then Continue For
                    .SetMasterRowExpanded(i, True)
                    Exit For
                Next
            Next
            .EndUpdate()
        End With

    End Sub

    Private Sub AddExpandData(vw As GridView, ids As List(Of Object))
        With vw
            For Each id As Object In ids
                For i As Integer = 0 To vw.DataRowCount - 1
                    If Not .IsDataRow(i) Then Continue For
                    Dim datRow As DataRow = .GetDataRow(i)
                    If datRow(0).Equals(id) Then
                        ' The master row is handed to the data object to fetch its detail rows
                        ' before SetMasterRowExpanded is called in ExpandByIds.
                        DataObject.FetchListMasterRowExpanding(datRow)
                        Exit For
                    End If
                Next
            Next
        End With

    End Sub

#End Region

    ''' <summary>
    ''' Any value change in a GricSurface filter control triggers a full grid refresh.
    ''' </summary>
    Private Sub GricSurface_ControlEditValueChanged(sender As Object, e As EventArgs) Handles GricSurface.ControlEditValueChanged
        Try
            GridRefresh()

        Catch ex As Exception
            ShowErrMsg(MethodBase.GetCurrentMethod().Name, ex.ToString())
        End Try
    End Sub

    ''' <summary>
    ''' The base class closes first and the event object is released. Errors from unloading menus
    ''' are ignored, so GricSurface is still closed and released.
    ''' </summary>
    Public Overrides Sub Close() Implements IGenericListControl.Close
        MyBase.Close()
        objObjectEvents = Nothing
        Try
            UIActionMenusUnLoad()
            ExtraContextMenusUnload()
        Catch
        End Try

        If GricSurface IsNot Nothing Then
            GricSurface.Close()
            GricSurface = Nothing
        End If
    End Sub

End Class
End Namespace
