' Shows Subscription records in a grid, filtered by the subscription type combo and, when deleted
' rows are shown, by a deleted-date cutoff. Init or InitCommon sets the system args and the shared
' object-events hub, loads the type combo with auto refresh suspended, and can load the first
' data. Each refresh builds its filter in FetchGridArguments, and AfterRefreshData then hides and
' formats columns unless a custom layout is loaded. Inline edits are saved through HandleGridSave,
' which loads each changed row into the business object, validates it through OnValidateGridRow
' and saves it inside an object-events cache that is dropped on any failure. Deletes, Run Now and
' object-changed events keep the grid in step, and the GridUpdateInProgress flag makes RefreshData
' and the event handler stand aside while a save is running.
Imports System.ComponentModel
Imports DevExpress.XtraTreeList.Editors
Imports Torvovia.Core
Imports Torvovia.Interfaces.Constants
Imports Torvovia.Interfaces

Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraLayout
Imports DevExpress.XtraTreeList
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Repository
Imports System.ComponentModel.DataAnnotations

<ToolboxItem(False)>
Public Class SubscriptionListControl

    Public Sub New()
        MyBase.New()

        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Cached SubscriptionType record, built lazily by the SubscriptionType property and reopened
    ''' whenever the combo's id differs from its ID.
    ''' </summary>
    Private mSubscriptionType As SubscriptionType
    ''' <summary>
    ''' Grid column index passed to RenreLorSchedule.SetImportanceDrawingColour in gvList_RowStyle,
    ''' so it must be checked whenever the list's column order changes.
    ''' </summary>
    Private Const ImportanceColumnIndex As Integer = 9

#Region " Public Members "

    ''' <summary>
    ''' Both the object and its SysArgs must be set, or an exception is thrown before any state
    ''' changes; assigning BusinessObject first means the create-one branch in InitCommon is
    ''' skipped.
    ''' </summary>
    Public Overloads Sub Init(ByVal businessObject As Subscription)

        If businessObject Is Nothing Then
            Throw New ArgumentNullException("businessObject")
        ElseIf businessObject.SysArgs Is Nothing Then
            Throw New NullReferenceException("SysArgs property of business object is not set")
        End If
        Me.BusinessObject = businessObject
        InitCommon(businessObject.SysArgs)
    End Sub

    ''' <summary>
    ''' Order matters here: mSysArgs must be set before LoadListControls and RefreshData use it, and
    ''' assigning objObjectEvents attaches this control's Handles objObjectEvents handlers to the
    ''' shared event hub.
    ''' </summary>
    Protected Overrides Sub InitCommon(ByVal sysArgs As Interfaces.ISystemArguments)

        ' Assign app and system args
        mSysArgs = sysArgs

        ' Get the object event to allow one list to automatically update when another list causes a change
        objObjectEvents = mSysArgs.ObjectEvents

        ' If the businessobject is nothing then create one
        If Me.BusinessObject Is Nothing Then
            ' Fallback for the parameterless path, giving a blank Subscription bound to these
            ' system args.
            Me.BusinessObject = New Subscription(sysArgs)
        End If

        ' Enforced delete comes from a flag on the current app user; DeleteRecordShow uses it for
        ' the PERMANENTLY prompt and for the last argument of DeleteRecordsByIds.
        Me.AllowEnforcedDelete = sysArgs.CoreApp.CurrentAppUser.IsTorvoviaUser

        ' This resets SubscriptionTypeId to 0, so the first load is not filtered by type.
        LoadListControls()
        Me.AllowEnforcedDelete = sysArgs.CoreApp.CurrentAppUser.IsTorvoviaUser

        ' Load the initial data
        If Me.EnableAutoDataLoading = True Then
            ' When auto loading is off, the caller must call RefreshData itself.
            RefreshData()
        End If

    End Sub

    ''' <summary>
    ''' Typed view over the base DataObject: the getter returns Nothing, not an error, when
    ''' DataObject is unset or of another type. The setter maps SubscriptionId to the grid column
    ''' "ID" and ConcurTimeStamp to "Concur Time Stamp". OnValidateGridRow finds error columns
    ''' through these mappings, and HandleGridSave writes back to these column names.
    ''' </summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Shadows Property BusinessObject() As Subscription
        Get
            If TypeOf Me.DataObject Is Subscription Then
                Return CType(Me.DataObject, Subscription)
            End If
            Return Nothing
        End Get
        Set(ByVal value As Subscription)
            ' Set the data object (base class)
            Me.DataObject = value
            If value IsNot Nothing Then
                With value
                    .DataRowMapReset()
                    .DataRowMapAdd("SubscriptionId", "ID")
                    .DataRowMapAdd("ConcurTimeStamp", "Concur Time Stamp")
                End With
            End If
        End Set
    End Property

    ''' <summary>
    ''' Gets or sets the Subscription Type Id
    ''' </summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property SubscriptionTypeId() As Integer
        Get
            ' A Nothing EditValue converts to 0, which the rest of the control treats as no type
            ' filter.
            Return CInt(CmbSubscriptionTypeId.EditValue)
        End Get
        Set(value As Integer)
            ' Changing the value can raise EditValueChanged, which refreshes the grid when
            ' AutoRefreshOnFilterChanged is on.
            CmbSubscriptionTypeId.EditValue = value
        End Set
    End Property

    ''' <summary>
    ''' For opening 
    ''' </summary>
    Public ReadOnly Property SubscriptionType() As SubscriptionType
        Get

            ' First use builds the record and puts it in new-record state.
            If Me.mSubscriptionType Is Nothing Then
                Me.mSubscriptionType = New SubscriptionType(mSysArgs)
                Me.mSubscriptionType.AddNew()
            End If

            With Me.mSubscriptionType
                ' Example: with the combo on 5 and a cached ID of 3, record 5 is opened; with the
                ' combo on 0 a fresh blank record is started; when the ids match, the cached
                ' object is returned as is.
                If CInt(.ID) <> Me.SubscriptionTypeId Then
                    If Me.SubscriptionTypeId = 0 Then
                        .AddNew()
                    Else
                        Dim objResult As IMethodResult
                        objResult = .OpenRecord(Me.SubscriptionTypeId)
                        If objResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            ' The cache is cleared before throwing, so the next access starts
                            ' again instead of reusing a half-opened object.
                            Me.mSubscriptionType = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " + objResult.ErrorMessage)
                        End If
                    End If
                End If

            End With
            Return Me.mSubscriptionType
        End Get
    End Property

    ''' <summary>
    ''' Load the contents of filter list controls
    ''' </summary>
    Public Sub LoadListControls()

        Dim blnStore As Boolean

        ' Auto refresh is switched off while the combo is reloaded and reset to 0, so neither step
        ' triggers RefreshData; the caller's setting is then restored.
        blnStore = Me.AutoRefreshOnFilterChanged
        Me.AutoRefreshOnFilterChanged = False

        ControlLoadsModule.CmbSubscriptionTypeIdLoad(mSysArgs, Me.CmbSubscriptionTypeId, Constants.addItemIndex.ShowBlank, Me.DeletedDate)
        Me.SubscriptionTypeId = 0

        Me.AutoRefreshOnFilterChanged = blnStore

    End Sub

#End Region

#Region " Private Members "

    ''' <summary>
    ''' Runs on every grid fetch. The type condition is added only for a nonzero type, and the
    ''' DeletedDate "&gt;=" condition only when deleted rows are shown. Example: type 2 with
    ''' HideDeleted False gives SubscriptionTypeId = 2 and DeletedDate &gt;= the current
    ''' DeletedDate.
    ''' </summary>
    Private Sub SubscriptionListControl_FetchGridArguments(ByVal sender As Object, ByVal gridRefreshArgs As GridRefreshArguments) Handles Me.FetchGridArguments
        Dim argFilter As New Subscription.FilterArguments

        With argFilter
            If Me.SubscriptionTypeId <> 0 Then
                .SubscriptionTypeId("=") = Me.SubscriptionTypeId
            End If
            If Not Me.HideDeleted Then
                .DeletedDate(">=") = Me.DeletedDate
            End If

        End With
        gridRefreshArgs.FilterArgs = argFilter

    End Sub
    ''' <summary>
    ''' Refresh Data grid
    ''' </summary>
    Public Overrides Sub RefreshData()
        ' Don't try to refresh during a multiline edit, otherwise we will trigger a grid save.
        If Me.GridUpdateInProgress Then
            ' HandleGridSave holds this flag, so a refresh now would rebuild the grid underneath
            ' its row loop.
            Exit Sub
        End If
        Try

            ' Clear the grid view columns so that changed layout can be applied
            If Me.GridView IsNot Nothing Then
                ' Columns are cleared only for the default layout, so AfterRefreshData can rebuild
                ' them; a custom layout keeps its columns.
                If Me.CustomLayoutLoaded = False Then
                    Me.GridView.Columns.Clear()
                End If
            End If

            MyBase.RefreshData()


        Catch ex As Exception
            ' Errors are shown, not rethrown, so the filter handlers that call this never receive
            ' an exception from it.
            mSysArgs.ShowErr(Me, ex)
        End Try

    End Sub


    ''' <summary>
    ''' Data has successfully been saved
    ''' </summary>
    Public Function SaveChanges() As Boolean

        ' True when every changed row saved or there was nothing to save; False after any shown
        ' error.
        Return HandleGridSave()

    End Function

#Region " Edit Record "
    ''' <summary>
    ''' With no key, a new record goes through SubscriptionWizard; with a key, each record id gets
    ''' at most one SubscriptionEdit window.
    ''' </summary>
    Public Overrides Sub EditRecordShow(sender As Object, e As EditRecordShowArguments)
        Dim objForm As System.Windows.Forms.Form
        Dim intId As Integer
        Dim f As SubscriptionEdit
        Try
            Dim argsForm = New List(Of DefaultValue)()
            ' The current type filter is passed as the default SubscriptionTypeId, but only the
            ' existing-record branch passes this list on.
            argsForm.Add(New DefaultValue("SubscriptionTypeId", SubscriptionTypeId))
            intId = 0
            If e.KeyValues Is Nothing Then
                With New SubscriptionWizard(mSysArgs)
                    .OpenForm()
                    ' The wizard is preset with the type only when a type filter is chosen, and
                    ' only after its form is open.
                    If Me.SubscriptionTypeId > 0 Then
                        .SubscriptionTypeId = CType(Me.SubscriptionTypeId, Constants.SubscriptionTypeIndex)
                    End If
                End With
            Else
                ' Make sure only one window for each primary key
                If TypeOf e.KeyValues Is IList Then
                    ' Only the first key of a multiple selection is edited; for keys {7, 9},
                    ' record 7 opens.
                    intId = CInt(CType(e.KeyValues, IList)(0))
                Else
                    intId = CInt(e.KeyValues)
                End If

                ' Open forms are matched by Name and ID; a live match is pointed at this grid
                ' view, restored if minimised, shown and brought to the front, and no second form
                ' is made.
                For Each objForm In System.Windows.Forms.Application.OpenForms
                    If objForm.Name = "SubscriptionEdit" Then
                        If Not objForm.IsDisposed Then
                            f = CType(objForm, SubscriptionEdit)
                            If CInt(f.ID) = intId Then
                                With f
                                    .SourceGridView = Me.GridView
                                    If .WindowState = FormWindowState.Minimized Then .WindowState = FormWindowState.Normal
                                    .Visible = True
                                    .BringToFront()
                                End With
                                Exit Sub
                            End If
                        End If
                    End If
                Next
                ' Create the edit form, passing in the grid view 
                ' so that when a new record is added it can automatically 
                ' update the grid
                f = New SubscriptionEdit(mSysArgs)
                ' SourceGridView is set before OpenForm, so the form already has the grid it must
                ' update.
                f.SourceGridView = Me.GridView
                f.OpenForm(intId, argsForm)
            End If
        Catch ex As Exception
            mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)
        End Try

    End Sub
#End Region

#Region " Delete Record "
    ''' <summary>
    ''' Deletion runs in two phases: each existing id is first checked with DeleteRecordOK, stopping
    ''' at any error or declined warning. Then all ids are deleted in one DeleteRecordsByIds call
    ''' inside a cache.
    ''' </summary>
    Public Overrides Sub DeleteRecordShow(sender As Object, e As DeleteRecordShowArguments)
        Dim strCaption As String
        Dim objResult As Interfaces.IMethodResult
        Dim colKeyValues As List(Of Object)
        Dim objID As Object

        strCaption = "Delete Subscription Record"
        If TypeOf e.KeyValues Is IList Then
            ' An IList key set is read as List(Of Object); an empty one means nothing was selected
            ' and stops here with a warning.
            colKeyValues = CType(e.KeyValues, Global.System.Collections.Generic.List(Of Object))
            If colKeyValues.Count = 0 Then
                Me.MessageBoxShowWarn("No records have been selected", "Delete Subscription record(s)")
                Exit Sub
            End If
        Else
            colKeyValues = New Global.System.Collections.Generic.List(Of Object)
            colKeyValues.Add(e.KeyValues)
        End If

        Dim strEnforcedDeleteText As String = ""
        ' The PERMANENTLY wording appears only when enforced delete is allowed and deleted rows
        ' are on show, the same condition used for the enforced argument further down. Example:
        ' three rows give "Do you want to PERMANENTLY  Delete the 3 selected Subscription
        ' record(s)?".
        If Me.AllowEnforcedDelete AndAlso Not HideDeleted Then
            strEnforcedDeleteText = "Do you want to PERMANENTLY "
        End If

        ' No is the default button, and any answer other than No goes ahead.
        If Me.MessageBoxShow(String.Format("{0} Delete the {1} selected Subscription record(s)?", strEnforcedDeleteText, colKeyValues.Count.ToString), "Delete Subscription Records", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) <> Windows.Forms.DialogResult.No Then
            For Each objID In colKeyValues
                ' Ids that no longer exist skip the check but are still passed to the batch
                ' delete.
                If BusinessObject.RecordExists(objID) Then
                    objResult = BusinessObject.DeleteRecordOK(objID, True)
                    Select Case objResult.Result
                        Case IMethodResult.MethodResultStatus.Success
                            ' Do nothing
                        Case IMethodResult.MethodResultStatus.Warning
                            ' A warning carrying error text is only reported, and it stops the
                            ' whole delete; a warning with just warning text lets the user choose
                            ' to continue.
                            If Len(objResult.ErrorMessage) > 0 Then
                                Me.MessageBoxShow(objResult.ErrorMessage, strCaption, MessageBoxButtons.OK, MessageBoxIcon.Information)
                                Exit Sub
                            Else
                                If Me.MessageBoxShow(String.Format("Warning: {0}{1}{2}Continue ?", vbNewLine, objResult.WarningMessage, vbNewLine), "Remove Subscription Record", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
                                    Exit Sub
                                End If
                            End If
                        Case Else
                            Me.MessageBoxShowErr(objResult)
                            Exit Sub
                    End Select
                End If
            Next
            Try
                ' Start object caching
                objObjectEvents.CacheStart()

                ' The last argument is True only when enforced delete is allowed and deleted rows
                ' are shown, matching the prompt wording.
                objResult = BusinessObject.DeleteRecordsByIds(colKeyValues.ToArray(), False, True, (Me.AllowEnforcedDelete And Not Me.HideDeleted))
                If objResult.Result <> Interfaces.IMethodResult.MethodResultStatus.Success Then
                    ' Rollback on error
                    objObjectEvents.CacheDrop()
                    mSysArgs.ShowErr(Me, objResult)
                    Exit Sub
                End If

                ' raise a global objects ID changed event
                mSysArgs.ObjectEvents.ObjectChanged(CType(Me.BusinessObject, Object).GetType.Name, Interfaces.IObjectEvents.zalbeRexAction.deletedId, colKeyValues)

                ' pause
                Threading.Thread.Sleep(1000)

                ' End object caching
                objObjectEvents.CacheCommit()

                ' When deleted rows are hidden, the cutoff moves to the server date once the
                ' delete commits.
                If Me.UsesDeletedDate And Me.HideDeleted Then
                    Me.DeletedDate = mSysArgs.GetServerDate()
                End If

            Catch ex As Exception
                ' Any exception discards the cached object events, so no partial change
                ' notifications are kept.
                objObjectEvents.CacheDrop()
                mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)
                Exit Sub
            End Try
        End If
    End Sub
#End Region

#Region " Init new row "
    ''' <summary>
    ''' Init the data row
    ''' </summary>
    Private Sub SubscriptionListControl_InitNewRow(ByVal sender As Object, ByVal e As InitNewRowEventArgs) Handles Me.InitNewRow
        ' A new inline row gets the business object's defaults, a -1 parent key when a parent key
        ' column is set, and the filtered type, so it matches the current filter.
        Dim objDataRow As DataRow
        Try
            ' Intialise the row
            objDataRow = CType(sender, DevExpress.XtraGrid.Views.Base.ColumnView).GetDataRow(e.RowHandle)
            Me.BusinessObject.InitDataRow(objDataRow)
            ' If we have a related parentkeycolumn, set its value to the parent's related id
            If Len(Me.ParentKeyColumnName) > 0 Then
                objDataRow(ParentKeyColumnName) = -1
            End If

            If Me.SubscriptionTypeId <> 0 Then
                objDataRow("SubscriptionTypeId") = Me.SubscriptionTypeId
            End If

        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

#End Region

#Region " Validate Grid Row "
    ''' <summary>
    ''' Runs when the grid validates a row, and from HandleGridSave with made-up arguments. The row
    ''' is loaded into the business object, checked by ValidateRecord, then tested for uniqueness
    ''' against the grid's own rows, with SkipDbUniquesness set so the database is not queried.
    ''' Errors on visible mapped columns are shown beside those columns; the rest are joined into
    ''' ErrorText and RowError.
    ''' </summary>
    Public Overrides Sub OnValidateGridRow(view As GridView, row As DataRow, e As DevExpress.XtraGrid.Views.Base.ValidateRowEventArgs)
        Dim objResult As IMethodResult
        Dim colResults As List(Of IValidateRecordResult)
        Dim strListColName As String

        Try
            'Set Skip Db Uniqeness so we dont check the db when we check for uniqueness
            Me.BusinessObject.SkipDbUniquesness = True

            ' Clear any errors set for this row
            view.ClearColumnErrors()
            row.ClearErrors()
            'Copy DataRow to the Business Class

            objResult = BusinessObject.OpenDataRow(row)
            ' If the row cannot be loaded, it is invalid and no further checks run.
            If objResult.Result <> IMethodResult.MethodResultStatus.Success Then
                ' Shouldn't ever happen
                e.Valid = False
                e.ErrorText = objResult.ErrorMessage
                Return
            End If

            colResults = Me.BusinessObject.ValidateRecord()

            If Me.BusinessObject.FetchListTestUnique(GridDatasource, row) = False Then
                ' Duplicates are reported on SubscriptionId, which the data row map turns into the
                ' "ID" column.
                colResults.Add(New ValidateRecordResult("SubscriptionId", "Record already exists."))
            End If

            If colResults.Count > 0 Then
                e.Valid = False
                Dim strError As String
                strError = String.Empty
                For Each objResultValidation As ValidateRecordResult In colResults
                    strListColName = BusinessObject.GetDataRowMapFieldName(objResultValidation.FieldName)
                    ' Example: an error on a field with no column, or on a hidden column, is added
                    ' to the text with a newline; an error on a visible column becomes a warning
                    ' icon on that column.
                    If view.Columns(strListColName) IsNot Nothing Then
                        ' Put the message beside the field in error
                        If view.Columns(strListColName).VisibleIndex < 0 Then
                            strError &= objResultValidation.ErrorMessage & ControlChars.NewLine
                        Else
                            view.SetColumnError(view.Columns(strListColName), objResultValidation.ErrorMessage, DevExpress.XtraEditors.DXErrorProvider.ErrorType.Warning)
                        End If
                    Else
                        strError &= objResultValidation.ErrorMessage & ControlChars.NewLine
                    End If
                Next

                e.ErrorText = strError
                row.RowError = strError
            Else
                ' Passing rows clear any earlier error text.
                e.ErrorText = ""
                e.Valid = True
            End If
        Catch ex As Exception
            ' An exception leaves the row invalid and shows the error.
            e.Valid = False
            mSysArgs.ShowErr(Me, ex)
        End Try

    End Sub
#End Region

#Region " Handle Grid Save "

    ''' <summary>
    ''' Wrap all edits in cache
    ''' </summary>
    Public Overrides Function HandleGridSave() As Boolean

        Dim objResult As Interfaces.IMethodResult
        Dim objTable As DataTable

        objTable = Nothing

        Try
            ' The flag is set first so RefreshData and the object-changed handler ignore calls
            ' during the save; Finally clears it on every path.
            GridUpdateInProgress = True
            ' The source type is chosen by name: a DataTable is used directly and a DataView gives
            ' its Table; anything else is reported and False is returned.
            Select Case Me.Grid.DataSource.GetType.Name
                Case "DataTable"
                    objTable = CType(Me.Grid.DataSource, DataTable)
                Case "DataView"
                    With CType(Me.Grid.DataSource, DataView)
                        objTable = .Table
                    End With
                Case Else
                    mSysArgs.ShowErr(Me, "Grid Datasource is not able to be saved! (non Datatable)")
                    Return False
            End Select

            If objTable IsNot Nothing Then
                ' An empty table returns True without starting a cache.
                If objTable.Rows.Count > 0 Then
                    ' Start cache
                    objObjectEvents.CacheStart()

                    ' Only Added and Modified rows are saved; Deleted and Unchanged rows are
                    ' skipped.
                    For Each objDataRow As DataRow In objTable.Rows
                        Select Case objDataRow.RowState
                            Case DataRowState.Added, DataRowState.Modified
                                ' proceed
                            Case Else
                                ' Skip this row
                                Continue For
                        End Select

                        ' Open the object with the relevant data row
                        objResult = Me.BusinessObject.OpenDataRow(objDataRow)

                        If objResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            objObjectEvents.CacheDrop()
                            mSysArgs.ShowErr(Me, objResult)
                            Return False
                        End If

                        ' Check validation before saving
                        Dim objEventArgs As New DevExpress.XtraGrid.Views.Base.ValidateRowEventArgs(0, objDataRow)
                        ' Validation runs again on the row (row handle 0). On failure the cache is
                        ' dropped and False is returned, while rows saved earlier in this loop
                        ' keep their accepted changes.
                        OnValidateGridRow(Me.gvList, objDataRow, objEventArgs)

                        If objEventArgs.Valid = False Then
                            objObjectEvents.CacheDrop()
                            If Len(objEventArgs.ErrorText) > 0 Then
                                mSysArgs.ShowErr(Me, objEventArgs.ErrorText)
                            End If
                            Return False
                        End If

                        ' Try and save to the datatable
                        objResult = Me.BusinessObject.SaveRecord()

                        Select Case objResult.Result
                            Case IMethodResult.MethodResultStatus.Success
                                ' We have added a record so need to populate the ID field
                                If Not objDataRow(0).Equals(Me.BusinessObject.ID) Then
                                    objDataRow(0) = Me.BusinessObject.ID
                                End If
                                If Not objDataRow("Concur Time Stamp").Equals(Me.BusinessObject.ConcurTimeStamp) Then
                                    objDataRow("Concur Time Stamp") = Me.BusinessObject.ConcurTimeStamp
                                End If
                                objDataRow.AcceptChanges()

                            Case Else
                                objObjectEvents.CacheDrop()
                                mSysArgs.ShowErr(Me, objResult)
                                Return False
                        End Select

                    Next

                    ' Accept all changes
                    objTable.AcceptChanges()

                    ' Commit cache
                    objObjectEvents.CacheObjectTypeCommit()

                End If
            End If
            ' Reached only after every changed row has saved and the cache has been committed per
            ' object type.
            Return True

        Catch ex As Exception
            objObjectEvents.CacheDrop()
            mSysArgs.ShowErr(Me, ex)
        Finally
            GridUpdateInProgress = False
        End Try
        ' Reached only through the Catch block.
        Return False

    End Function

#End Region

#Region " Grid Management "

    ''' <summary>
    ''' Runs only for the default layout. The key column, SubscriptionTypeId, "Concur Time Stamp"
    ''' and the two schedule log columns are always passed to HideGridColumn. "Type" is added when a
    ''' type filter is set and "Deleted Date" when deleted rows are hidden, so columns whose values
    ''' are fixed by the filter drop out.
    ''' </summary>
    Private Sub SubscriptionListControl_AfterRefreshData(ByVal sender As Object) Handles Me.AfterRefreshData

        If Me.GridView IsNot Nothing Then
            If Not Me.CustomLayoutLoaded Then
                Dim strColName As String

                Try
                    With Me.GridView
                        ' BeginUpdate is paired with EndUpdate in Finally, so the view is released
                        ' even after an error.
                        .BeginUpdate()
                        ' First hide all non required columns
                        Dim lstKeepColArray As List(Of String) = New List(Of String)
                        If (.Columns.Count > 0) Then
                            ' The first column is the primary key
                            lstKeepColArray.Add(.Columns(0).FieldName)
                            lstKeepColArray.Add("SubscriptionTypeId")
                            If Me.SubscriptionTypeId <> 0 Then
                                lstKeepColArray.Add("Type")
                            End If
                            If Me.HideDeleted Then
                                lstKeepColArray.Add("Deleted Date")
                            End If
                            lstKeepColArray.Add("Concur Time Stamp")

                            lstKeepColArray.Add("MostRecentScheduleLogId")
                            lstKeepColArray.Add("ScheduleLogImportanceId")

                            For Each strColumn As String In lstKeepColArray
                                UIHelper.DevExpressGrid.HideGridColumn(Me.GridView, strColumn)
                            Next

                            ' In an editable grid, every column still visible is made editable.
                            If Me.GridEditable Then
                                For Each objColumn As GridColumn In .Columns
                                    If objColumn.Visible Then
                                        strColName = objColumn.FieldName
                                        objColumn.OptionsColumn.AllowEdit = True
                                    End If
                                Next
                            End If

                            ' When the parent key is the type, both type columns are hidden,
                            ' because the parent fixes them.
                            Select Case Me.ParentKeyColumnName
                                Case "SubscriptionTypeId"
                                    .Columns("SubscriptionTypeId").Visible = False
                                    .Columns("Type").Visible = False

                            End Select

                            If .Columns.Count > 0 Then
                                Dim objColumnDate As RepositoryItemDateEdit = New RepositoryItemDateEdit
                                With objColumnDate
                                    UIHelper.XtraEditors.DisplayFormatAsDateTime(.DisplayFormat, Constants.DateAndTimeFormatStringIndex.DateAndTime_ShortWithSecondsAndSpace)
                                    .NullDate = Interfaces.Constants.EmptyDateValue
                                End With
                                ' "Last Run" shows date and time with seconds, and EmptyDateValue
                                ' is treated as a null date.
                                .Columns("Last Run").ColumnEdit = objColumnDate
                            End If

                            VisibleColumnIndexesReset()

                            ' If hiding columns left the focus on a hidden column, focus moves to
                            ' the first visible column that can take it.
                            If .FocusedColumn IsNot Nothing Then
                                If .FocusedColumn.VisibleIndex < 0 Then
                                    For Each objColumn As GridColumn In .VisibleColumns
                                        If objColumn.OptionsColumn.AllowFocus Then
                                            .FocusedColumn = objColumn
                                            Exit For
                                        End If
                                    Next
                                End If
                            End If

                            UIHelper.XtraGridViewSetAllGridColumnAlignsByDataType(Me.GridView)

                            ' Auto width is turned off before BestFitColumns so the fitted widths
                            ' hold; LoadGridLayout may then apply a saved default layout on top.
                            .OptionsView.ColumnAutoWidth = False
                            .BestFitColumns()

                            ' Load the default layout
                            LoadGridLayout(mSysArgs)

                        End If

                    End With
                Catch ex As Exception
                    mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)
                Finally
                    Me.GridView.EndUpdate()
                End Try
            End If
        End If

    End Sub


#End Region

#Region " Object Events "

    ''' <summary>
    ''' The handler ignores events once the control is disposed or while its own save runs. A call
    ''' from another thread is re-invoked on the UI thread through Invoke and runs this handler
    ''' again.
    ''' </summary>
    Private Sub objObjectEvents_evtObjectChanged(ByVal ObjectType As String, ByVal Action As Interfaces.IObjectEvents.zalbeRexAction, ByVal Values As Object) Handles objObjectEvents.evtObjectChanged
        ' If disposing ignore everything
        If MyBase.IsDisposed Then Exit Sub


        Try
            ' Dont let this list update on its own list changes
            If GridUpdateInProgress Then Exit Sub

            If MyBase.InvokeRequired Then
                MyBase.Invoke(Sub() objObjectEvents_evtObjectChanged(ObjectType, Action, Values))
            Else
                Select Case ObjectType
                    Case "ScheduleProcess"
                        ' If this is a schedule process change then refresh the data
                        Me.CheckForChangesAndRefreshData()
                    Case "Subscription"
                        Select Case Action
                            Case IObjectEvents.zalbeRexAction.inserted, IObjectEvents.zalbeRexAction.updated
                                ' An editable grid ignores inserts and updates, so rows being
                                ' edited inline are not reloaded.
                                If Me.GridEditable Then Exit Sub
                                Me.CheckForChangesAndRefreshData(Values, "")
                            Case IObjectEvents.zalbeRexAction.deletedId
                                With gvList
                                    Dim intIndex As Integer
                                    ' The focused handle is kept, the deleted ids are removed,
                                    ' then it is clamped to the last row. Example: focus on row 4
                                    ' with 3 rows left selects row 2.
                                    intIndex = .FocusedRowHandle
                                    BaseRowRemoveById(Values, "")
                                    If intIndex > .RowCount - 1 Then
                                        intIndex = .RowCount - 1
                                    End If
                                    .SelectRow(intIndex)
                                End With
                            Case IObjectEvents.zalbeRexAction.dataCacheChanged
                                Me.CheckForChangesAndRefreshData()
                        End Select
                End Select
            End If
        Catch ex As Exception
            mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)
        End Try

    End Sub

    ''' <summary>
    ''' The control does nothing with incoming messages apart from the dispose check.
    ''' </summary>
    Private Sub objObjectEvents_evtSendMessage(ByVal MessageId As Long, ByVal Message As Object) Handles objObjectEvents.evtSendMessage
        ' If disposing ignore everything
        If MyBase.IsDisposed Then Exit Sub

    End Sub
#End Region

#End Region

#Region " Report "
    ''' <summary>
    ''' Report criteria show the combo text, for example "Type=Weekly;   "; a blank selection gives
    ''' "Type=;   ".
    ''' </summary>
    Private Function GetReportCriteria() As String
        Dim strCriteria As String

        strCriteria = ""
        strCriteria += "Type=" & Trim(CmbSubscriptionTypeId.Text) & ";   "

        GetReportCriteria = strCriteria

    End Function
    Public Overrides Sub PrintGrid(previewFirst As Boolean)
        Dim uiArgs As New BeforeGridPrintEventArguments

        Try
            With uiArgs
                .Title = "Subscription List"
                .SubTitle = ""
                .Criteria = GetReportCriteria()
                .UserName = mSysArgs.AppUserName
                .FooterText = ""
            End With
            ' Landscape is used when the view has more than four columns, counting hidden ones.
            uiArgs.Landscape = CType(Me.GridView.Columns.Count > 4, Boolean)
            BasePrintGrid(previewFirst, uiArgs)
        Catch ex As Exception
            mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)
        End Try
    End Sub
#End Region

#Region " Handle Filter Changes "

    ''' <summary>
    ''' Each id is reactivated on its own through ReActivateRecord; this handler does not refresh
    ''' the grid.
    ''' </summary>
    Private Sub SubscriptionListControl_ReactivateDeleted(value As Object) Handles Me.ReactivateDeleted

        Try
            With Me.BusinessObject
                If TypeOf value Is IList Then
                    For Each objID As Object In CType(value, Global.System.Collections.Generic.List(Of Object))
                        .ReActivateRecord(CInt(objID))
                    Next
                Else
                    .ReActivateRecord(CInt(value))

                End If
            End With
        Catch ex As Exception
            mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)
        End Try

    End Sub

    ''' <summary>
    ''' A refresh happens only while auto refresh is on, and LoadListControls turns it off during
    ''' reloads.
    ''' </summary>
    Private Sub SubscriptionListControl_DeletedDateChanged(value As DateTime) Handles Me.DeletedDateChanged
        Try
            If Me.AutoRefreshOnFilterChanged Then Me.RefreshData()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same rule for the type combo: resetting it inside LoadListControls does not refresh.
    ''' </summary>
    Private Sub CmbSubscriptionTypeId_EditValueChanged(sender As Object, e As EventArgs) Handles CmbSubscriptionTypeId.EditValueChanged
        Try
            If Me.AutoRefreshOnFilterChanged Then Me.RefreshData()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub SimpleButtonRunNow_Click(sender As Object, e As EventArgs) Handles SimpleButtonRunNow.Click
        Try
            Me.RunNow()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)
        End Try
    End Sub
#End Region

#Region " Grid Events "
    ''' <summary>
    ''' SaveIfDirty is raised before Run Now, and a handler sets Cancel to stop it; RunNowCompleted
    ''' is raised only when at least one process ran successfully.
    ''' </summary>
    Public Event SaveIfDirty(ByRef Cancel As Boolean)
    Public Event RunNowCompleted()

    Private Sub RunNow()
        ' The focused row handle is kept so the same position is focused again after the refresh.
        Dim intSelectedRowIndex As Integer = Me.GridView.FocusedRowHandle
        Dim blnCancel As Boolean
        Dim colSelectedIDs As List(Of Object)
        RaiseEvent SaveIfDirty(blnCancel)
        If blnCancel Then Exit Sub
        ' The selection is read as List(Of Object), and an empty selection does nothing.
        colSelectedIDs = CType(Me.SelectedKeyValue, Global.System.Collections.Generic.List(Of Object))
        If colSelectedIDs.Count = 0 Then Exit Sub
        Dim objRenreLorSchedule As New RenreLorSchedule(mSysArgs)
        Dim intRunCount As Integer = 0
        For Each objID As Object In colSelectedIDs
            ' Each selected subscription's schedule processes are listed for the server date and
            ' run one by one. Example: two subscriptions with 3 and 0 processes, 2 of them
            ' succeeding, give a count of 2 and raise RunNowCompleted.
            Dim objSubscriptionProcesses As List(Of Torvovia.Core.ScheduleProcess) = New ScheduleProcess(mSysArgs).ListAsScheduleProcesssBySubscriptionId(CInt(objID), mSysArgs.GetServerDate())
            For Each item As ScheduleProcess In objSubscriptionProcesses
                If objRenreLorSchedule.RunScheduledProcess(CInt(item.ID), True).Result = Interfaces.IMethodResult.MethodResultStatus.Success Then
                    intRunCount += 1
                End If
            Next
        Next
        If intRunCount > 0 Then
            RaiseEvent RunNowCompleted()
        End If
        ' The grid is always refreshed, even when no process succeeded.
        Me.CheckForChangesAndRefreshData()
        Me.GridView.FocusedRowHandle = intSelectedRowIndex
        Try
            Me.GridView.Focus()
        Catch
            ' Don't care if cant focus
        End Try
    End Sub
#End Region

#Region "Grid Row Layout"

    ''' <summary>
    ''' Rows are coloured from the importance value at ImportanceColumnIndex; this is skipped during
    ''' initialisation and in the designer.
    ''' </summary>
    Public Overrides Sub gvList_RowStyle(sender As Object, e As DevExpress.XtraGrid.Views.Grid.RowStyleEventArgs) Handles gvList.RowStyle
        If IsInitializing Or DesignMode Then Exit Sub

        RenreLorSchedule.SetImportanceDrawingColour(sender, e, ImportanceColumnIndex)

    End Sub
#End Region

End Class
