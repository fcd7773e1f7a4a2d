' Lists translation text records (find text, replace text and translation type) in a DevExpress
' grid on top of BaseDapperListControl, and lets users edit them in place, add, delete and print
' them. Init or InitCommon must run first: they store the system arguments and object-events hub,
' load the type combos and optionally load data. The translation type filter combo feeds the query
' filter in FetchGridArguments and supplies default values for new grid rows and edit forms.
' HandleGridSave validates and saves each changed row inside an object-event cache, and drops the
' cache on the first failure. DeleteRecordShow checks every key before deleting, then broadcasts a
' Delete event, which this control's own evtObjectChanged handler uses to remove the rows.
Imports System.ComponentModel
Imports System.Data.SqlClient
Imports DevExpress.Data.Filtering.Helpers
Imports DevExpress.XtraBars
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors.DXErrorProvider
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraExport
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports Microsoft.VisualBasic.FileIO
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports Torvovia.Reporting
Imports TranslationText = Torvovia.Core.DapperBusinessObjects.TranslationText

Imports Torvovia.core.DapperBusinessObjects.TranslationText

''' <summary>
''' Keeps the control out of the designer toolbox, so it is placed in code or through its container.
''' </summary>
<ToolboxItem(False)>
Public Class MinTranslationTextListControl
    Inherits BaseDapperListControl


    ''' <summary>
    ''' Both checks run before anything is stored, so a half-initialised control never reaches
    ''' InitCommon; assigning BusinessObject first also stops InitCommon from creating its own
    ''' TranslationText.
    ''' </summary>
    Public Overloads Sub Init(ByVal businessObject As TranslationText)
        If IsNothing(businessObject) Then Throw New ArgumentNullException(NameOf(businessObject))
        If IsNothing(businessObject.SysArgs) Then Throw New NullReferenceException("SysArgs property of business object is not set")
        Me.BusinessObject = businessObject
        InitCommon(businessObject.SysArgs)
    End Sub

    ''' <summary>
    ''' mSysArgs must be set before LoadListControls and before the TranslationType property is
    ''' read, because both pass it to loaders and constructors; when Init was skipped, a new
    ''' TranslationText is created here with Nothing as its second argument.
    ''' </summary>
    Protected Overrides Sub InitCommon(sysArgs As ISystemArguments)
        mSysArgs = sysArgs
        objObjectEvents = mSysArgs.ObjectEvents
        If IsNothing(BusinessObject) Then
            BusinessObject = New TranslationText(sysArgs, Nothing)
        End If
        ' Only users flagged by IsTorvoviaUser may delete records permanently.
        AllowEnforcedDelete = sysArgs.CoreApp.CurrentAppUser.IsTorvoviaUser
        LoadListControls()

        ' With EnableAutoDataLoading off, the grid stays empty until the caller calls RefreshData.
        If EnableAutoDataLoading Then RefreshData()
    End Sub

    Public Overrides Sub Close()
        MyBase.Close()
    End Sub


    ''' <summary>
    ''' Wraps the base DataObject; the getter returns Nothing whenever DataObject holds any other
    ''' type, so callers that dereference it rely on InitCommon having stored a TranslationText.
    ''' </summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property BusinessObject() As TranslationText
        Get
            If TypeOf (DataObject) Is TranslationText Then
                Return CType(MyBase.DataObject, TranslationText)
            Else
                Return Nothing
            End If
        End Get
        Set(value As TranslationText)
            MyBase.DataObject = value
        End Set
    End Property

    ''' <summary>
    ''' Reads and writes the filter combo directly; 0 is the "All" entry selected by
    ''' LoadListControls and turns the type filter off, and an empty EditValue also converts to 0.
    ''' </summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property TranslationTypeId As Integer
        Get
            Return CmbTranslationTypeID.EditValue
        End Get
        Set(value As Integer)
            CmbTranslationTypeID.EditValue = value
        End Set
    End Property

    ''' <summary>
    ''' Cached record behind the TranslationType property, kept until the combo points at a
    ''' different type.
    ''' </summary>
    Private mTranslationType As TranslationType
    Private mCopyTranslationType As TranslationType
    ''' <summary>
    ''' Keeps the cached record in step with the combo: when the cached ID differs, it resets to a
    ''' new record for 0 or opens the selected ID. For example, with the combo on 5 and a cached ID
    ''' of 0, OpenRecord(5) runs once, and later reads with 5 still selected reuse the cache without
    ''' a database call.
    ''' </summary>
    Public ReadOnly Property TranslationType As TranslationType
        Get
            If IsNothing(mTranslationType) Then
                mTranslationType = New TranslationType(mSysArgs)
                ' A fresh record gives an ID that can be compared with the combo value below.
                mTranslationType.AddNew()
            End If
            Dim blnResult As IMethodResult
            With mTranslationType
                If CInt(.ID) <> TranslationTypeId Then
                    If TranslationTypeId = 0 Then
                        .AddNew()
                    Else
                        blnResult = .OpenRecord(TranslationTypeId)
                        If blnResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            ' The cache is cleared before throwing so the next read tries to open
                            ' the record again instead of returning a half-loaded one.
                            mTranslationType = Nothing
                            Throw New ApplicationException("Unable to open TranslationType record. " & blnResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return mTranslationType
        End Get
    End Property

    ''' <summary>
    ''' Turns AutoRefreshOnFilterChanged off while the combos are refilled and reset to 0, so the
    ''' EditValueChanged handler does not reload the grid for each change; the saved setting is
    ''' restored at the end. The two filter combos get an "All" entry and the grid editor gets a
    ''' blank entry.
    ''' </summary>
    Public Sub LoadListControls()

        Dim blnAutoRefreshOnFilterChanged As Boolean = AutoRefreshOnFilterChanged
        AutoRefreshOnFilterChanged = False

        'Call the generic ComboBox loader class with the text edit box that needs loading
        ControlLoadsModule.CmbTranslationTypeIdLoad(mSysArgs, CmbTranslationTypeID, Torvovia.Interfaces.Constants.addItemIndex.AllItem)
        ' Selects "All" so the first load is unfiltered.
        TranslationTypeId = 0

        'Call the generic ComboBox loader class with the text edit box that needs loading
        ControlLoadsModule.CmbTranslationTypeIdLoad(mSysArgs, CmbCopyTranslationTypeID, Torvovia.Interfaces.Constants.addItemIndex.AllItem)
        CopyTranslationTypeID = 0

        'Combos for the grid
        ControlLoadsModule.CmbTranslationTypeIdLoad(mSysArgs, riTranslationTypeId, Torvovia.Interfaces.Constants.addItemIndex.BlankItem)

        AutoRefreshOnFilterChanged = blnAutoRefreshOnFilterChanged


    End Sub

    ''' <summary>
    ''' Builds the query filter for each grid load; the equality condition on TranslationTypeId is
    ''' added only for a non-zero selection, so "All" returns every type.
    ''' </summary>
    Private Sub TranslationTextListControl_FetchGridArguments(sender As Object, gridRefreshArgs As GridRefreshArguments) Handles MyBase.FetchGridArguments
        Dim dapperFilterArgs As IDapperFilterArguments = BusinessObject.CreateFilterArguments

        ' always show this filter value if selected
        If TranslationTypeId <> 0 Then
            dapperFilterArgs.Add("TranslationTypeId", TranslationTypeId, "=", "", "")
        End If

        gridRefreshArgs.DapperFilterArgs = dapperFilterArgs
    End Sub

    ''' <summary>
    ''' Skips reloads while HandleGridSave runs. Without a custom layout the columns are cleared so
    ''' AfterRefreshData can rebuild them for the new data, and errors are shown rather than
    ''' rethrown.
    ''' </summary>
    Public Overrides Sub RefreshData()
        If GridUpdateInProgress Then Exit Sub 'return if grid is busy
        Try
            If Not IsNothing(GridView) AndAlso Not Me.CustomLayoutLoaded Then
                GridView.Columns.Clear()
            End If
            MyBase.RefreshData()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Public entry point for saving in-place grid edits; returns False when any row fails
    ''' validation or saving.
    ''' </summary>
    Public Function SaveChanges() As Boolean
        Return HandleGridSave()
    End Function

    ''' <summary>
    ''' A missing key opens a blank edit form. Otherwise the first key of a list (or the scalar key)
    ''' is used, and an open edit form for the same Id is restored and brought forward instead of
    ''' opening a second one. Both paths pass the current filter type as the default.
    ''' </summary>
    Public Overrides Sub EditRecordShow(sender As Object, e As EditRecordShowArguments)
        Try
            Dim TranslationTextId As Integer = 0
            Dim defaultValues As New List(Of DefaultValue)
            ' With the filter on "All" this default is 0.
            defaultValues.Add(New DefaultValue("TranslationTypeId", TranslationTypeId))
            'Open the edit enquiry form
            If IsNothing(e.KeyValues) Then
                Dim frmEdit As New MinTranslationTextEdit(mSysArgs)

                frmEdit.OpenForm(TranslationTextId, defaultValues) 'AddNew record
                frmEdit.UiHasErrors()

            Else
                If TypeOf e.KeyValues Is IList Then
                    TranslationTextId = CType(e.KeyValues, IList)(0)
                Else
                    TranslationTextId = e.KeyValues
                End If
                For Each frm As Form In System.Windows.Forms.Application.OpenForms
                    ' Only undisposed forms with this Name are cast and compared by Id.
                    If frm.Name = "TranslationTextEdit" AndAlso Not frm.IsDisposed Then
                        Dim frmEdit As MinTranslationTextEdit = CType(frm, MinTranslationTextEdit)
                        If CInt(frmEdit.Id) = TranslationTextId Then
                            'An edit form is already open so bring it into focus
                            With frmEdit
                                If .WindowState = FormWindowState.Minimized Then
                                    .WindowState = FormWindowState.Normal
                                End If
                                .Visible = True
                                .BringToFront()
                            End With
                            Exit Sub
                        End If
                    End If
                Next
                Dim frmEdit2 As New MinTranslationTextEdit(mSysArgs)
                frmEdit2.OpenForm(TranslationTextId, defaultValues) 'Pass the id of the record to be opened
            End If

        Catch ex As Exception
            mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & System.Reflection.MethodInfo.GetCurrentMethod().Name, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Collects the keys, asks for confirmation, then checks every key with DeleteRecordOk before
    ''' anything is deleted, so one refused record cancels the whole batch. The prompt adds a
    ''' "permanent" prefix when enforced delete is allowed and deleted rows are not hidden.
    ''' </summary>
    Public Overrides Sub DeleteRecordShow(sender As Object, e As DeleteRecordShowArguments)

        Dim msgTitle As String = "Delete Translation Text Record"
        Dim keyValues As List(Of Object)
        If TypeOf e.KeyValues Is IList Then
            keyValues = CType(e.KeyValues, List(Of Object))
            ' An empty selection ends here with a message and no confirmation prompt.
            If keyValues.Count = 0 Then
                MessageBoxShow("No records have been selected", "Delete Translation Text record(s)", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
        Else
            keyValues = New List(Of Object)
            keyValues.Add(e.KeyValues)
        End If

        ' Example: AllowEnforcedDelete True and HideDeleted False gives the permanent wording; if
        ' HideDeleted is True the plain wording is shown.
        Dim prefixEnforced = "" : If AllowEnforcedDelete AndAlso Not HideDeleted Then prefixEnforced = "Do you want to PERMANTLY "
        Dim result As IMethodResult
        If MessageBoxShow(prefixEnforced & "Delete the " & keyValues.Count.ToString & " selected Translation Text record(s)?",
                          "Delete Translation Text Records",
                          MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.No Then Return

        ' Keys whose records no longer exist skip the check but stay in keyValues for the bulk
        ' delete below.
        For Each keyValue In keyValues
            If BusinessObject.RecordExists(keyValue) Then
                result = BusinessObject.DeleteRecordOk(keyValue, False)
                Select Case result.Result
                    Case IMethodResult.MethodResultStatus.Success
                    Case IMethodResult.MethodResultStatus.Inform
                        ' An Inform result with an error message stops the whole delete; one with
                        ' only a warning asks the user, and "No" cancels every key.
                        If Len(result.ErrorMessage) > 0 Then
                            MessageBoxShow(result.ErrorMessage, msgTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
                            Exit Sub
                        Else
                            If MessageBoxShow("Warning: " & vbNewLine &
                                          result.WarningMessage & vbNewLine &
                                          "Continue ?",
                                          "Remove Translation Text Record",
                                          MessageBoxButtons.YesNo,
                                          MessageBoxIcon.Question) = DialogResult.No Then Return
                        End If
                    ' Any other status is shown as an error and nothing is deleted.
                    Case Else
                        mSysArgs.ShowErr(Me, result)
                        Exit Sub
                End Select
            End If
        Next

        Try
            ' Object events raised during the delete are cached, then committed on success or
            ' dropped on failure or exception.
            objObjectEvents.CacheStart()
            ' This matches the prompt: an enforced delete happens only when it is allowed and
            ' deleted rows are not hidden.
            BusinessObject.EnforceDelete = AllowEnforcedDelete And Not HideDeleted
            result = BusinessObject.DeleteRecordsByIds(keyValues.ToArray, False)
            If result.Result <> IMethodResult.MethodResultStatus.Success Then
                objObjectEvents.CacheDrop()
                mSysArgs.ShowErr(Me, result) : Exit Sub
            Else
                ' Announces the deleted keys; this control's evtObjectChanged handler reacts by
                ' removing those rows from the grid.
                mSysArgs.ObjectEvents.ObjectChanged(BusinessObject.GetType.Name, IObjectEvents.zalbeRexAction.Delete, keyValues)
                ' Waits one second before the cached events are committed.
                Threading.Thread.Sleep(1000)
            End If
            objObjectEvents.CacheCommit()

            ' After a soft delete with deleted rows hidden, DeletedDate moves to the server's
            ' current date.
            If UsesDeletedDate And HideDeleted Then
                DeletedDate = mSysArgs.GetServerDate
            End If

        Catch ex As Exception
            objObjectEvents.CacheDrop()
            mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & System.Reflection.MethodInfo.GetCurrentMethod().Name, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Gives each new grid row the id -1 and, when the filter is set, the filtered type, so new
    ''' rows fall inside the current filter.
    ''' </summary>
    Private Sub TranslationTextListControl_InitNewRow(sender As Object, e As InitNewRowEventArgs) Handles MyBase.InitNewRow
        Try
            'Set default values for new rows
            Dim m As TranslationText.FetchListQuery.Model
            m = CType(CType(sender, GridView).GetRow(e.RowHandle), TranslationText.FetchListQuery.Model)
            If IsNothing(m) Then m = New TranslationText.FetchListQuery.Model
            m.TranslationTextId = -1
            If TranslationTypeId <> 0 Then
                m.TranslationTypeId = TranslationTypeId
            End If
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Reuses the business object's record validation, but with the database uniqueness check
    ''' turned off; duplicates are checked against the rows in the grid with ListIsUnique instead.
    ''' Errors for visible columns become cell warnings, while errors for hidden columns
    ''' (VisibleIndex below 0) are joined into e.ErrorText, so a row can be invalid with an empty
    ''' ErrorText.
    ''' </summary>
    Public Overrides Sub OnValidateDapperQueryModel(view As GridView, queryModel As IDapperQueryModel, e As ValidateRowEventArgs)
        Try
            BusinessObject.SkipDbUniquenessCheck = True
            view.ClearColumnErrors()

            ' Validation works on the business object's current model, so the row is copied into
            ' it first.
            BusinessObject.PopulateCurrentModelFromQueryModel(queryModel)
            ' Validate 
            Dim results As List(Of IValidateRecordResult) = BusinessObject.ValidateRecord()

            'Now check if the list will be unique
            If Not BusinessObject.ListIsUnique(CType(GridDatasource, IEnumerable).OfType(Of IDapperQueryModel)(), queryModel) Then
                ' The duplicate message is attached to the id field.
                results.Add(New ValidateRecordResult(NameOf(BusinessObject.Model.TranslationTextID), "Record already exists."))
            End If

            If results.Count > 0 Then
                e.Valid = False
                Dim errorMsg As String = ""
                For Each result As ValidateRecordResult In results
                    ' Set cell-specific error info
                    Dim fieldInfo As IDapperMappedFieldInfo = queryModel.GetMappedFieldValue(result.FieldName)
                    If view.Columns(fieldInfo.QueryFieldName).VisibleIndex < 0 Then
                        errorMsg = errorMsg & result.ErrorMessage & vbNewLine
                    Else
                        view.SetColumnError(view.Columns(fieldInfo.QueryFieldName), result.ErrorMessage, ErrorType.Warning)
                    End If
                Next
                e.ErrorText = errorMsg
            Else
                e.ErrorText = ""
                e.Valid = True
            End If
        Catch ex As Exception
            ' An exception during validation marks the row invalid, which blocks the save.
            e.Valid = False
            mSysArgs.ShowErr(Me, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Any cell edit marks the row as Update; HandleGridSave treats Update and Insert the same way,
    ''' so replacing an Insert state does not change how the row is saved.
    ''' </summary>
    Public Sub OnBaseCellValueChanged(sender As Object, e As CellValueChangedEventArgs) Handles MyBase.CellValueChanged

        If Not IsNothing(GridView.GetRow(e.RowHandle)) Then
            CType(GridView.GetRow(e.RowHandle), IDapperQueryModel).ObjectState = ObjectStateIndex.Update
        End If

    End Sub
    ''' <summary>
    ''' GridUpdateInProgress makes RefreshData and evtObjectChanged ignore calls while rows are
    ''' saved. Clean and read-only rows are skipped; each changed row is copied into the business
    ''' object, validated like a grid row, then saved. The first failure drops the cached events and
    ''' returns False. An empty grid returns True without opening the cache.
    ''' </summary>
    Public Overrides Function HandleGridSave() As Boolean

        Dim result As IMethodResult
        Try
            GridUpdateInProgress = True
            Dim ListControlGridView As IEnumerable(Of TranslationText.FetchListQuery.Model) = Grid.DataSource
            If Not IsNothing(ListControlGridView) AndAlso ListControlGridView.Count > 0 Then
                objObjectEvents.CacheStart()
                For Each queryModel As TranslationText.FetchListQuery.Model In ListControlGridView
                    Select Case queryModel.ObjectState
                        Case ObjectStateIndex.Clean, ObjectStateIndex.ReadOnlyReference
                            ' Do nothing, no change for this record
                        Case ObjectStateIndex.Update, ObjectStateIndex.Insert
                            BusinessObject.PopulateModelFromQueryModel(queryModel)
                            ' The id is copied explicitly after the populate step, so new rows
                            ' carry the -1 set in InitNewRow.
                            BusinessObject.Model.TranslationTextID = queryModel.TranslationTextId

                            ' Validate the row before saving
                            Dim e As ValidateRowEventArgs = New ValidateRowEventArgs(0, queryModel)
                            OnValidateDapperQueryModel(Me.gvList, queryModel, e)
                            If Not (e.Valid) Then
                                objObjectEvents.CacheDrop()
                                If Len(e.ErrorText) > 0 Then
                                    mSysArgs.ShowErr(Me, e.ErrorText)
                                End If
                                Return False
                            End If

                            result = BusinessObject.SaveRecord()
                            Select Case result.Result
                                Case IMethodResult.MethodResultStatus.Success
                                    ' Writes the saved id and concurrency timestamp back to the
                                    ' row so the next save updates the same record with the
                                    ' current token; for example, a row with id -1 takes the
                                    ' model's id after saving.
                                    If queryModel.TranslationTextId = 0 OrElse
                                        queryModel.TranslationTextId <> BusinessObject.Model.TranslationTextID Then
                                        queryModel.TranslationTextId = BusinessObject.Model.TranslationTextID
                                    End If
                                    If IsNothing(queryModel.ConcurTimeStamp) OrElse Not queryModel.ConcurTimeStamp.Equals(BusinessObject.Model.ConcurTimeStamp) Then
                                        queryModel.ConcurTimeStamp = BusinessObject.Model.ConcurTimeStamp
                                    End If

                                Case Else
                                    objObjectEvents.CacheDrop()
                                    mSysArgs.ShowErr(Me, result)
                                    Return False
                            End Select
                    End Select
                Next
                ' Events for all saved rows are released together, and only after every row has
                ' saved.
                objObjectEvents.CacheObjectTypeCommit()
            End If
            Return True

        Catch ex As Exception
            objObjectEvents.CacheDrop()
            mSysArgs.ShowErr(Me, ex)
        Finally
            GridUpdateInProgress = False
        End Try
        ' Reached only when an exception was caught above.
        Return False
    End Function

    ''' <summary>
    ''' Rebuilds the column setup after each load unless a custom layout is loaded. It binds the
    ''' designer columns, hides key, type and timestamp columns, assigns repository editors to the
    ''' editable columns, fixes focus and widths, and finally applies the saved layout. The early
    ''' exit sits before BeginUpdate, so EndUpdate in Finally always pairs with it.
    ''' </summary>
    Private Sub TranslationTextListControl_AfterRefreshData(sender As Object) Handles MyBase.AfterRefreshData
        Dim aGrid As GridView
        If IsNothing(GridView) OrElse CustomLayoutLoaded Then Exit Sub
        Try
            aGrid = GridView
            Dim arrColumn As List(Of String)
            aGrid.BeginUpdate()

            arrColumn = New List(Of String)()
            ' Binds the designer's columns to the query model's property names.
            colID.FieldName = "TranslationTextId"
            colFindText.FieldName = "FindText"
            colReplaceText.FieldName = "ReplaceText"
            colTranslationTypeIDName.FieldName = "TranslationTypeId"
            colTranslationTypeID.FieldName = "TranslationTypeDescription"
            colConcurTimeStamp.FieldName = "ConcurTimeStamp"

            If aGrid.Columns.Count > 0 Then
                Dim strColumn As String

                'hide only columns that aren't used.
                arrColumn.Add(aGrid.Columns(0).FieldName) 'replace this with primary key
                arrColumn.Add("TranslationTypeID")
                ' When one type is filtered, the type column repeats the same value on every row,
                ' so it is hidden too.
                If TranslationTypeId <> 0 Then
                    arrColumn.Add("TranslationType") 'no need to show everything
                End If
                arrColumn.Add("ConcurTimeStamp")


                For Each strColumn In arrColumn
                    UIHelper.DevExpressGrid.HideGridColumn(Me.GridView, strColumn)
                Next


                'Make the grid editable
                GridEditable = True

                If GridEditable Then
                    For Each col As GridColumn In aGrid.Columns
                        If col.Visible Then
                            Select Case col.FieldName
                                Case "FindText"
                                    col.ColumnEdit = riFindText
                                Case "ReplaceText"
                                    col.ColumnEdit = riReplaceText
                                Case "TranslationTypeId"
                                    col.ColumnEdit = riTranslationTypeId
                                    col.Caption = "Translation Type"
                                ' Every other visible column, including the key and description,
                                ' is read-only.
                                Case Else
                                    col.OptionsColumn.AllowEdit = False
                            End Select
                        End If
                    Next
                End If

                ' When the control is embedded under a parent keyed by TranslationTypeID, both
                ' type columns are hidden.
                Select Case ParentKeyColumnName
                    Case "TranslationTypeID"
                        aGrid.Columns("TranslationTypeId").Visible = False
                        aGrid.Columns("TranslationTypeDescription").Visible = False
                End Select

                VisibleColumnIndexesReset()
                ' If hiding columns left focus on a hidden column, focus moves to the first
                ' visible column that accepts focus.
                If Not IsNothing(aGrid.FocusedColumn) AndAlso aGrid.FocusedColumn.VisibleIndex < 0 Then
                    For Each vcol As GridColumn In aGrid.VisibleColumns
                        If vcol.OptionsColumn.AllowFocus Then
                            aGrid.FocusedColumn = vcol
                            Exit For
                        End If
                    Next
                End If

                UIHelper.XtraGridViewSetAllGridColumnAlignsByDataType(GridView)

                ' Auto width is turned off so BestFitColumns sizes columns by content; the saved
                ' layout is loaded afterwards so it overrides these defaults.
                aGrid.OptionsView.ColumnAutoWidth = False
                aGrid.BestFitColumns()

                LoadGridLayout(mSysArgs)
            End If

        Catch ex As Exception
            mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & System.Reflection.MethodInfo.GetCurrentMethod().Name, ex)
        Finally
            GridView.EndUpdate()
        End Try
    End Sub

    'Standard code to refresh the main list when a change has been made to an associated object
    'Detect changes generated by this Business Object, or an associated business object
    Private Sub objObjectEvents_evtObjectChanged(ObjectType As String, Action As IObjectEvents.zalbeRexAction, Values As Object) Handles objObjectEvents.evtObjectChanged
        ' Ignores events after disposal, during a grid save, and for other object types. Added and
        ' Modified reload only in read-only mode, because in editable mode the grid already holds
        ' the user's changes. Delete removes the rows and keeps a row selected, for example focus
        ' on row 9 of 10 with one row removed leaves 9 rows and selects row 8. RemoveAll reloads
        ' everything.
        Try
            'exit if disposing or disposed
            If IsDisposed Then Exit Sub
            If GridUpdateInProgress Then Exit Sub 'Grid is busy exit function
            If ObjectType = "TranslationText" Then
                Select Case Action
                    Case IObjectEvents.zalbeRexAction.Added, IObjectEvents.zalbeRexAction.Modified
                        'A child object must have been added so refresh the list
                        If GridEditable Then Exit Sub

                        CheckForChangesAndRefreshData(Values, "")

                    Case IObjectEvents.zalbeRexAction.Delete
                        'Must remain selected
                        With gvList
                            Dim rw As Integer = .FocusedRowHandle
                            BaseRowRemoveById(Values, "")
                            If rw > .RowCount - 1 Then rw = .RowCount - 1
                            .SelectRow(rw)
                        End With

                    Case IObjectEvents.zalbeRexAction.RemoveAll
                        'A related enquiry has been updated so refresh all data bound to it
                        CheckForChangesAndRefreshData()
                End Select
            End If
        Catch ex As Exception
            mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & System.Reflection.MethodInfo.GetCurrentMethod().Name, ex)
        End Try
    End Sub

    Private Sub objObjectEvents_evtSendMessage(MessageId As Long, Message As Object) Handles objObjectEvents.evtSendMessage

    End Sub

    ''' <summary>
    ''' Produces the criteria line for the printout, such as "Translation Type=&lt;combo text&gt;;
    ''' ", using the combo's display text rather than its id.
    ''' </summary>
    Private Function GetReportCriteria() As String
        Dim Rval As String = ""
        Rval = Rval & "Translation Type=" & Trim(CmbTranslationTypeID.Text) & ";   "
        Return Rval
    End Function

    ''' <summary>
    ''' Fills the print header and uses landscape when the view holds more than four columns,
    ''' counting hidden ones; for example, six columns print landscape.
    ''' </summary>
    Public Overrides Sub PrintGrid(ByVal PreviewFirst As Boolean)
        Dim printArgs As New Torvovia.WinUI.BeforeGridPrintEventArguments
        Try
            printArgs.Title = "Translation Text List"
            printArgs.SubTitle = ""
            printArgs.Criteria = GetReportCriteria()
            printArgs.UserName = mSysArgs.AppUserName
            printArgs.FooterText = ""
            printArgs.Landscape = GridView.Columns.Count > 4

            MyBase.BasePrintGrid(PreviewFirst, printArgs)

        Catch ex As Exception
            mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & System.Reflection.MethodInfo.GetCurrentMethod().Name, ex)
        End Try
    End Sub

    Private Sub TranslationTextListControl_ReactivateDeleted(value As Object) Handles MyBase.ReactivateDeleted
        Try
            With BusinessObject
            End With
            If TypeOf value Is IList Then
                For Each TranslationTextId In CType(value, List(Of Object))
                Next
            End If
        Catch ex As Exception
            mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & System.Reflection.MethodInfo.GetCurrentMethod().Name, ex)
        End Try
    End Sub

    ''' <summary>
    ''' A new DeletedDate changes which rows the query returns, so the grid reloads when
    ''' auto-refresh is on.
    ''' </summary>
    Private Sub TranslationTextListControl_DeletedDateChanged(value As Date) Handles MyBase.DeletedDateChanged
        Try
            If AutoRefreshOnFilterChanged Then RefreshData()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    ''' <summary>
    ''' A new filter type reloads the grid when auto-refresh is on; LoadListControls turns it off
    ''' while it resets the combos.
    ''' </summary>
    Private Sub CmbTranslationTypeID_EditValueChanged(sender As Object, e As EventArgs) Handles CmbTranslationTypeID.EditValueChanged
        Try
            If AutoRefreshOnFilterChanged Then RefreshData()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Reads and writes the second type combo the same way TranslationTypeId does, with 0 as its
    ''' "All" entry; the grid filter does not use it.
    ''' </summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property CopyTranslationTypeID As Integer
        Get
            Return CmbCopyTranslationTypeID.EditValue
        End Get
        Set(value As Integer)
            CmbCopyTranslationTypeID.EditValue = value
        End Set
    End Property

    ''' <summary>
    ''' Splits one CSV-style line. A quote starts quoted mode, a doubled quote inside quotes adds
    ''' one literal quote, and the separator ends a field only outside quotes; the quote characters
    ''' themselves are dropped. The last field is always added, so an empty line gives one empty
    ''' field and "a,b," gives three fields. Example: "x,""y""",z gives x,"y" and z.
    ''' </summary>
    Private Shared Function SmartSplit(ByVal line As String, Optional ByVal separator As Char = ","C) As String()

        Dim quoted As Boolean = False
        Dim col As String = ""
        Dim arr As New List(Of String)()

        ' Loop through line.
        For i = 0 To line.Length - 1
            ' Get the nth character.
            Dim c As Char = line(i)

            If quoted = True Then
                If c = """"c Then
                    ' Test next char.
                    If i < line.Length - 1 AndAlso line(i + 1) = """"c Then
                        ' Add quote to column and skip.
                        i += 1
                        ' Changing i inside the For loop skips the second quote of the pair.
                        col += """"
                    Else
                        ' End quote.
                        quoted = False
                    End If
                Else
                    ' Normal char.
                    col += c
                End If
            Else
                ' A quote in the middle of unquoted text also starts quoted mode, so ab"c,d"
                ' yields the single field abc,d.
                If c = """"c Then
                    ' Start a new quote sequence.
                    quoted = True
                ElseIf c = separator Then
                    ' End of col.
                    arr.Add(col)
                    col = ""
                Else
                    ' Normal char.
                    col += c
                End If
            End If
        Next

        ' Add final column.
        arr.Add(col)

        Return arr.ToArray()
    End Function
End Class
