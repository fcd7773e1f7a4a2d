' Shows pivot reporting template records in a DevExpress grid, filtered by a master-template combo
' box. Init checks the business object and hands its system arguments to InitCommon, which loads
' the lookup controls, sets the add and edit buttons and may load data. Before each refresh,
' FetchGridArguments turns the combo selection into filter arguments, and afterwards
' AfterRefreshData arranges the columns. Rows are saved in the grid through HandleGridSave, or
' edited in separate edit forms, and DeleteRecordShow removes them. Saves and deletes both run
' inside ObjectEvents caching, and the GridUpdateInProgress flag holds back refreshes and change
' notifications while a save runs.
Imports System.IO
Imports DevExpress.Utils.Menu
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Grid
Imports Torvovia.Core.WelteLix
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors.DXErrorProvider
Imports Torvovia.WinUI.UIHelper
Imports Torvovia.Interfaces.Constants

<System.ComponentModel.ToolboxItem(False)> 
Partial Public Class PivotReportingTemplateListControl
    Inherits BaseListControl

#Region "Properties"
  ''' <summary>
  ''' Cached record behind the MasterTemplate property; it is set back to Nothing when opening the
  ''' selected record fails, so the next read starts again.
  ''' </summary>
  Private mMasterTemplate As Core.PivotReportingTemplate
#End Region

#Region "Methods"
  ''' <summary>
  ''' Both checks throw before any state changes. The business object must be assigned before
  ''' InitCommon runs, or InitCommon would create a new, empty one in its place.
  ''' </summary>
  Public Overloads Sub Init(ByVal businessObject As Core.PivotReportingTemplate)
    If businessObject Is Nothing Then
      Throw New ArgumentNullException(NameOf(businessObject))
    End If
    If businessObject.SysArgs Is Nothing Then
      Throw New NullReferenceException("SysArgs property of business object is not set")
    End If

    Me.BusinessObject = businessObject
    InitCommon(businessObject.SysArgs)
  End Sub

  ''' <summary>
  ''' Order matters here: the event source is captured first, and LoadListControls runs before
  ''' RefreshData, so the first refresh sees combo value 0 and builds no master template filter.
  ''' </summary>
  Protected Overrides Sub InitCommon(ByVal sysArgs As Interfaces.ISystemArguments)
    mSysArgs = sysArgs
    objObjectEvents = mSysArgs.ObjectEvents

    ' Reached only when InitCommon runs without Init having assigned a business object first.
    If Me.BusinessObject Is Nothing Then Me.BusinessObject = New Core.PivotReportingTemplate(sysArgs)

    ' Permanent deletes depend on a flag of the current app user; DeleteRecordShow combines this
    ' with HideDeleted.
    AllowEnforcedDelete = sysArgs.CoreApp.CurrentAppUser.IsTorvoviaUser
    LoadListControls()

    ' Only super admin users get the add and edit buttons; everyone else has both hidden.
    If mSysArgs.IsSuperAdminUser Then
      Me.ShowEditButton = True
      Me.ShowAddButton = True
    Else
      Me.ShowEditButton = False
      Me.ShowAddButton = False
    End If
    ' When auto loading is off, the caller has to call RefreshData to fill the grid.
    If Me.EnableAutoDataLoading = True Then RefreshData()
  End Sub

  <System.ComponentModel.Browsable(False)>
  <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
  Public Shadows Property BusinessObject As Core.PivotReportingTemplate
    Get
      Return Me._BusinessObject
    End Get
    Set(ByVal value As Core.PivotReportingTemplate)
      ' A Nothing value is ignored, so the previous business object and its row map stay in place.
      If value IsNot Nothing Then
        Me._BusinessObject = value
        Me.RgDataObject = value

        ' The row map links business field names to grid column names. It is reset first so
        ' repeated assignments do not stack entries. OnValidateGridRow uses it to find the column
        ' for an error, for example PivotReportingTemplateId to "ID".
        With CType(value, Core.WelteLix.BaseBusinessClass)
          .DataRowMapReset()
          .DataRowMapAdd("PivotReportingTemplateId", "ID")
          .DataRowMapAdd("ConcurTimestamp", "Concur Timestamp")
        End With
      End If
    End Set
  End Property
  Private _BusinessObject As Core.PivotReportingTemplate

  ''' <summary>
  ''' Copied onto every edit form opened from EditRecordShow.
  ''' </summary>
  Public Property ApplicationIndex As Interfaces.Constants.ApplicationIndex
    Get
      Return Me._ApplicationIndex
    End Get
    Set(value As Interfaces.Constants.ApplicationIndex)
      Me._ApplicationIndex = value
    End Set
  End Property
  Private _ApplicationIndex As Interfaces.Constants.ApplicationIndex

  <System.ComponentModel.Browsable(False)>
  <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
  Public Property MasterTemplateId As Integer?
    Get
      ' CInt of Nothing is 0, so both an empty combo and the top item (value 0) read back as
      ' Nothing, which means no master template filter.
      If CInt(Me.CmbMasterTemplateId.EditValue) = 0 Then
        Return Nothing
      Else
        Return CInt(Me.CmbMasterTemplateId.EditValue)
      End If
    End Get
    Set(ByVal value As Integer?)
      ' Writing 0 stores 0 in the combo, and the getter reads that back as Nothing.
      Me.CmbMasterTemplateId.EditValue = value
    End Set
  End Property

  Public Sub New()

    ' This call is required by the designer.
    InitializeComponent()

    ' Add any initialization after the InitializeComponent() call.

  End Sub

  ''' <summary>
  ''' Keeps a business object in step with the combo. With no selection it is reset to a blank
  ''' record through AddNew. Otherwise it opens the selected id. A cached record whose nonzero Id
  ''' already equals the selection is returned without reloading.
  ''' </summary>
  Public ReadOnly Property MasterTemplate As Core.PivotReportingTemplate
    Get
      If mMasterTemplate Is Nothing Then
        mMasterTemplate = New Core.PivotReportingTemplate(mSysArgs)
        mMasterTemplate.AddNew()
      End If

      With mMasterTemplate
        If Not (.Id = 0 And Not IsDBNull(MasterTemplateId)) AndAlso .Id = MasterTemplateId.GetValueOrDefault() Then
          'Do Nothing
        ElseIf MasterTemplateId.GetValueOrDefault() = 0 Then
          .AddNew()
        Else
          ' On failure the cache is cleared before throwing, so the message carries the business
          ' object's error text and the next read starts fresh.
          Dim method = .OpenRecord(MasterTemplateId)
          If method.Result <> Interfaces.IMethodResult.MethodResultStatus.Success Then
            mMasterTemplate = Nothing
            Throw New ApplicationException("Unable to open PivotReportingTemplate record. " & method.ErrorMessage)
          End If
        End If
      End With

      Return mMasterTemplate
    End Get
  End Property

  ''' <summary>
  ''' Filling and resetting the combo raises EditValueChanged. Auto refresh is turned off meanwhile
  ''' so no RefreshData fires, and it is restored to its earlier value at the end.
  ''' </summary>
  Public Sub LoadListControls()

    Dim autorefresh = AutoRefreshOnFilterChanged
    AutoRefreshOnFilterChanged = False

    'Master Template
    ControlLoadsModule.CmbPivotReportingTemplateIdLoad(Me.mSysArgs, Me.CmbMasterTemplateId, Interfaces.Constants.addItemIndex.Top)

    ' 0 selects the top item that was just added, which MasterTemplateId reads back as Nothing, so
    ' no filter applies.
    MasterTemplateId = 0 'default index


    'Display Type
    ControlLoadsModule.CmbDisplayTypeIdLoad(Me.mSysArgs, Me.RiLkpDisplayType, Interfaces.Constants.addItemIndex.all)

    AutoRefreshOnFilterChanged = autorefresh
  End Sub


  ''' <summary>
  ''' The base raises this before fetching rows. Only a nonzero master template id becomes a filter;
  ''' otherwise the filter arguments stay empty.
  ''' </summary>
  Private Sub PivotReportingTemplateListControl_FetchGridArguments(sender As Object, gridRefreshArgs As GridRefreshArguments) Handles MyBase.FetchGridArguments
    Dim filters As New Core.PivotReportingTemplate.FilterArguments

    With filters
      If Me.MasterTemplateId.HasValue Then
        If Me.MasterTemplateId.Value <> 0 Then
          .MasterTemplateId = Me.MasterTemplateId.Value
        End If
      End If
    End With

    gridRefreshArgs.FilterArgs = filters
  End Sub

  ''' <summary>
  ''' Skipped while HandleGridSave runs. Unless a custom layout is loaded, the columns are cleared
  ''' so AfterRefreshData can rebuild them from the new data.
  ''' </summary>
  Public Overrides Sub RefreshData()
    If GridUpdateInProgress Then Exit Sub

    Try
      If Me.GridView Is Nothing = False Then
        If CustomLayoutLoaded = False Then Me.GridView.Columns.Clear()
      End If

      MyBase.RefreshData()

    Catch ex As Exception
      ' Errors are shown to the user and not passed on to the caller.
      mSysArgs.ShowErr(Me, ex)
    End Try
  End Sub

  Public Function SaveChanges() As Boolean
    Return HandleGridSave()
  End Function

  ''' <summary>
  ''' If another handler set Handled, nothing happens. A new record opens with primarykey still 0,
  ''' and both paths pass the current master template filter (possibly Nothing) as a default value.
  ''' </summary>
  Public Overrides Sub EditRecordShow(ByVal sender As Object, ByVal e As EditRecordShowArguments)
    If e.Handled = True Then Exit Sub
    Try
      Dim editform As PivotReportingTemplateEdit
      Dim primarykey As Integer

      Dim defaultValues = New List(Of DefaultValue)
      defaultValues.Add(New DefaultValue("MasterTemplateId", Me.MasterTemplateId))

      If e.KeyValues Is Nothing Then
        'Create a new record
        editform = New PivotReportingTemplateEdit(mSysArgs)
        editform.ApplicationIndex = Me.ApplicationIndex
        editform.SourceGridView = Me.GridView

        editform.OpenForm(primarykey, defaultValues)
        editform.UIHasErrors()

      Else

        'Load an existing record
        If TypeOf e.KeyValues Is System.Collections.IList Then
          ' For a multi-row selection, only the first key is opened.
          primarykey = CInt(CType(e.KeyValues, System.Collections.IList)(0))
        Else
          primarykey = CInt(e.KeyValues)
        End If

        'Previous implementation was to look through all of the open forms and bring forward the one which is a match for ByVal PrimaryKey As Integer, otherwise open a new form
        For Each singleform As Form In modTorvoviaWin.Forms
          ' An open edit form is matched by name and record id. The match is re-pointed at this
          ' grid, restored if minimized and brought to front, and no second form is opened.
          If singleform.Name = "PivotReportingTemplateEdit" AndAlso singleform.IsDisposed = False Then
            editform = CType(singleform, PivotReportingTemplateEdit)
            If CInt(editform.Id) = primarykey Then
              With editform
                .SourceGridView = Me.GridView
                If .WindowState = FormWindowState.Minimized Then .WindowState = FormWindowState.Normal
                .Visible = True
                .BringToFront()
              End With
              Exit Sub
            End If
          End If
        Next

        editform = New PivotReportingTemplateEdit(mSysArgs)
        editform.ApplicationIndex = Me.ApplicationIndex
        editform.SourceGridView = Me.GridView
        editform.OpenForm(primarykey, defaultValues)
      End If

    Catch ex As Exception
      mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)
    End Try
  End Sub

  ''' <summary>
  ''' First builds the key list and asks once for confirmation. Then each existing key is checked
  ''' with DeleteRecordOK. Finally all keys are deleted in one DeleteRecordsByIds call inside the
  ''' event cache.
  ''' </summary>
  Public Overrides Sub DeleteRecordShow(ByVal sender As Object, ByVal e As DeleteRecordShowArguments)
    Dim method As Interfaces.IMethodResult

    '===============================================================================
    'Build a list of keys to be processed
    '===============================================================================
    Dim _MainTitle As String = "Delete Pivot Reporting Template Record"
    Dim delkeys As List(Of Object)

    If TypeOf e.KeyValues Is System.Collections.IList Then
      'Multiple records selected
      delkeys = CType(e.KeyValues, List(Of Object))
      ' An empty selection gets a warning and nothing is deleted.
      If delkeys.Count = 0 Then
        MessageBoxShow("No records have been selected", "Delete Pivot Reporting Template record(s)", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Exit Sub
      End If
    Else
      'One record selected
      delkeys = New List(Of Object)
      ' A single key is wrapped in a list so both cases share the loop and the batch delete.
      delkeys.Add(e.KeyValues)
    End If


    'Prompt for the number of rows to remove from the grid
    'default button is NO in-case user accidentally presses Enter.
    Dim ConfirmationMessage As String = ""
    ' The "PERMANENTLY" wording appears only under the same condition that is passed as the last
    ' argument of DeleteRecordsByIds. For example, three selected rows give "Do you want to
    ' PERMANENTLY  Delete the 3 selected Pivot Reporting Template record(s)?", with No as the
    ' default button.
    If AllowEnforcedDelete AndAlso Not Me.HideDeleted Then ConfirmationMessage = "Do you want to PERMANENTLY "
    If MessageBoxShow(String.Format("{0} Delete the {1} selected Pivot Reporting Template record(s)?", ConfirmationMessage, delkeys.Count.ToString), "Delete Pivot Reporting Template Records", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = DialogResult.No Then Exit Sub


    For Each DeleteKey In delkeys
      ' Keys with no existing record skip the check but stay in delkeys for the batch delete.
      If BusinessObject.RecordExists(DeleteKey) Then
        method = BusinessObject.DeleteRecordOK(DeleteKey, False)
        Select Case method.Result
          Case [Interfaces].IMethodResult.MethodResultStatus.Success
            '   OK!
          Case [Interfaces].IMethodResult.MethodResultStatus.Abort
            'have to break out somehow !!
            If Len(method.ErrorMessage) > 0 Then
              ' An Abort that carries an error message stops the whole operation before anything
              ' is deleted.
              MessageBoxShow(method.ErrorMessage, _MainTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
              Exit Sub
            Else
              ' An Abort without an error message shows the warning. Any answer other than No goes
              ' on to the next key; No ends the delete.
              If MessageBoxShow(String.Format("Warning: {0}{1}{2}Continue ?", vbNewLine, method.WarningMessage, vbNewLine), "Remove Pivot Reporting Template Record", MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.No Then
                Continue For
              End If
              Exit Sub
            End If
          ' Any other result shows the error and stops before the batch delete.
          Case Else
            'any other result is a failure - abort further processing
            Me.MessageBoxShowErr(method.ErrorMessage, "")
            Exit Sub
        End Select
      End If
    Next

    Try
      ' Change notifications are cached during the delete. They are dropped on failure or
      ' exception and committed only after a successful delete and notification.
      objObjectEvents.CacheStart()

      method = Me.BusinessObject.DeleteRecordsByIds(delkeys.ToArray, False, True, AllowEnforcedDelete And Not HideDeleted)

      If method.Result <> Interfaces.IMethodResult.MethodResultStatus.Success Then
        objObjectEvents.CacheDrop()
        mSysArgs.ShowErr(Me, method)
      Else
        ' Raises a Delete change carrying the deleted keys; objObjectEvents_evtObjectChanged then
        ' removes those rows from the grid.
        mSysArgs.ObjectEvents.ObjectChanged(Me.BusinessObject.GetType.Name, Interfaces.IObjectEvents.zalbeRexAction.Delete, delkeys)

        'Don't refresh the grid - the ObjectEvents + Cache process will result in the refresh happening a couple of seconds later
        Threading.Thread.Sleep(1000)

        ' The commit follows a one-second pause after the notification.
        objObjectEvents.CacheCommit()

        'Tell DeleteControlShow subscriber that a ReactiveDeleted date should be set
        If Me.UsesDeletedDate And Me.HideDeleted Then Me.DeletedDate = mSysArgs.GetServerDate
      End If
    Catch ex As Exception
      objObjectEvents.CacheDrop()
      mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)
    End Try
  End Sub

  ''' <summary>
  ''' A new grid row gets the business object's defaults, -1 in the parent key column when one is
  ''' named, and the current master template filter.
  ''' </summary>
  Private Sub PivotReportingTemplateListControl_InitNewRow(sender As Object, e As DevExpress.XtraGrid.Views.Grid.InitNewRowEventArgs) Handles MyBase.InitNewRow
    Try
      Dim dataRow = CType(sender, DevExpress.XtraGrid.Views.Base.ColumnView).GetDataRow(e.RowHandle)
      Me.BusinessObject.InitDataRow(dataRow)

      ' Len of Nothing is 0, so an unset parent key column name is skipped.
      If Len(Me.ParentKeyColumnName) > 0 Then dataRow(ParentKeyColumnName) = -1

      If MasterTemplateId <> 0 Then
        dataRow("MasterTemplateId") = MasterTemplateId
      End If

    Catch ex As Exception
      mSysArgs.ShowErr(Me, ex)
    End Try
  End Sub
  ''' <summary>
  ''' Runs the business object's validation against a grid row. SkipDbUniquesness is set first;
  ''' uniqueness is checked here by FetchListTestUnique against the grid's own DataTable.
  ''' </summary>
  Public Overrides Sub OnValidateGridRow(ByVal view As DevExpress.XtraGrid.Views.Grid.GridView, ByVal row As System.Data.DataRow, ByVal e As DevExpress.XtraGrid.Views.Base.ValidateRowEventArgs)
    Dim fieldname As String
    Dim message As String

    Try
      Me.BusinessObject.SkipDbUniquesness = True
      ' Errors from an earlier validation are cleared so stale icons do not remain on the row.
      view.ClearColumnErrors()
      row.ClearErrors()

      '====================================================================================================================
      'Open a busines row
      Dim method = Me.BusinessObject.OpenDataRow(row)
      ' If the row cannot be loaded into the business object, the row is invalid and its error
      ' text is the business message.
      If method.Result <> Interfaces.IMethodResult.MethodResultStatus.Success Then
        e.Valid = False
        e.ErrorText = method.ErrorMessage
        Exit Sub
      End If

      Dim results = Me.BusinessObject.ValidateRecord

      '====================================================================================================================
      'check for application level errors
      If Me.BusinessObject.FetchListTestUnique(CType(Me.GridDatasource, DataTable), row) = False Then
        ' A duplicate is reported against PivotReportingTemplateId, which the row map links to the
        ' ID column.
        results.Add(New Core.ValidateRecordResult("PivotReportingTemplateId", "Record already exists."))
      End If

      '====================================================================================================================
      'display information icon in grid and any error message to the end user.
      If results.Count > 0 Then
        e.Valid = False
        message = ""
        For Each result As Core.ValidateRecordResult In results
          ' Each error is mapped to its grid column. Visible columns get a warning icon in the
          ' cell, while errors for hidden or unknown columns are joined one per line into the row
          ' error text. For example, one error on a visible column and one on the hidden ID column
          ' gives one icon, plus an ErrorText holding only the ID message.
          fieldname = BusinessObject.GetDataRowMapFieldName(result.FieldName)
          If view.Columns(fieldname) Is Nothing = False Then
            If view.Columns(fieldname).VisibleIndex < 0 Then
              message &= result.ErrorMessage & vbNewLine
            Else
              view.SetColumnError(view.Columns(fieldname), result.ErrorMessage, ErrorType.Warning)
            End If
          Else
            message &= result.ErrorMessage & vbNewLine
          End If
        Next
        e.ErrorText = message
        row.RowError = message
      Else
        e.ErrorText = ""
        e.Valid = True
      End If

    Catch ex As Exception
      ' An exception marks the row invalid as well as reporting the error.
      e.Valid = False
      mSysArgs.ShowErr(Me, ex)
    End Try
  End Sub

  ''' <summary>
  ''' Saves every added or modified row through the business object. GridUpdateInProgress holds back
  ''' RefreshData and change events meanwhile. Only DataTable and DataView sources can be saved; any
  ''' other source reports an error and returns False.
  ''' </summary>
  Public Overrides Function HandleGridSave() As Boolean
    Dim table As DataTable = Nothing

    Try
      Me.GridUpdateInProgress = True

      Dim typename = Me.Grid.DataSource.GetType.Name
      Select Case typename
        Case "DataTable"
          table = CType(Me.Grid.DataSource, DataTable)
        Case "DataView"
          table = CType(Me.Grid.DataSource, DataView).Table
        Case Else
          mSysArgs.ShowErr(Me, "Grid Datasource is not able to be saved! (non Datatable)")
          Return False
      End Select

      '-----------------------------------------
      'Updated or new rows?
      If table Is Nothing = False AndAlso table.Rows.Count > 0 Then
        ' The cache is started only when there are rows to go through.
        objObjectEvents.CacheStart()
        Dim method As Interfaces.IMethodResult


        'for each datarow in the table which has been modified or added
        ' need to read corresponding record and populate most fields
        ' call save
        ' if ok update the grid fields ???
        ' else error
        For Each row As System.Data.DataRow In table.Rows
          ' Deleted and unchanged rows are skipped; only added and modified rows are saved.
          Select Case row.RowState
            Case DataRowState.Deleted
              'Do Nothing
            Case DataRowState.Modified, DataRowState.Added

              ' On any failure the cache is dropped and False is returned. Rows saved earlier in
              ' the loop stay saved and accepted.
              method = BusinessObject.OpenDataRow(row)
              If method.Result <> Interfaces.IMethodResult.MethodResultStatus.Success Then
                objObjectEvents.CacheDrop()
                mSysArgs.ShowErr(Me, method)
                Return False
              End If

              ' A fresh argument object collects the result of the same validation the grid runs
              ' on row edits.
              Dim response As New DevExpress.XtraGrid.Views.Base.ValidateRowEventArgs(0, row)
              OnValidateGridRow(gvList, row, response)
              If response.Valid = False Then
                objObjectEvents.CacheDrop()
                If Len(response.ErrorText) > 0 Then mSysArgs.ShowErr(Me, response.ErrorText)
                Return False
              End If

              method = BusinessObject.SaveRecord

              Select Case method.Result
                Case Interfaces.IMethodResult.MethodResultStatus.Success
                  ' The stored Id and Concur Timestamp are written back so the grid row matches
                  ' the saved record; this gives new rows their assigned key in column 0.
                  If row(0).Equals(BusinessObject.Id) = False Then row(0) = BusinessObject.Id
                  If row.Item("Concur Timestamp").Equals(BusinessObject.ConcurTimestamp) = False Then row.Item("Concur Timestamp") = BusinessObject.ConcurTimestamp
                  ' Marks the row unchanged so a later save does not send it again.
                  row.AcceptChanges()
                Case Else
                  objObjectEvents.CacheDrop()
                  mSysArgs.ShowErr(Me, method)
                  Return False
              End Select
          End Select
        Next
        table.AcceptChanges()
        ' Cached object-type changes are committed only once every row has saved.
        objObjectEvents.CacheObjectTypeCommit()

      End If

      ' Also returns True when the table has no rows and nothing was saved.
      Return True

    Catch ex As Exception
      objObjectEvents.CacheDrop()
      mSysArgs.ShowErr(Me, ex)
    Finally
      ' Cleared in Finally so the flag resets even after an early Return or an exception.
      Me.GridUpdateInProgress = False
    End Try

    ' Reached only after an exception was caught.
    Return False
  End Function


  ''' <summary>
  ''' Skipped when a custom layout is loaded. It hides the key, user, timestamp and raw master
  ''' template id columns. "Master Template" stays visible only when no single master template is
  ''' filtered, for example hidden when the filter is 5 and shown when it is Nothing or 0.
  ''' </summary>
  Private Sub PivotReportingTemplateListControl_AfterRefreshData(sender As Object) Handles MyBase.AfterRefreshData
    If Me.GridView Is Nothing OrElse Me.CustomLayoutLoaded Then Exit Sub

    With Me.GridView
      Try
        ' BeginUpdate pairs with EndUpdate in Finally so the view is redrawn once, even after an
        ' error.
        .BeginUpdate()

        If .Columns.Count > 0 Then
          .Columns(0).Visible = False
          .Columns("AppUserId").Visible = False
          .Columns("Concur Timestamp").Visible = False
          .Columns("MasterTemplateId").Visible = False

          If Me.MasterTemplateId.HasValue = False Then
            .Columns("Master Template").Visible = True
          Else
            .Columns("Master Template").Visible = (Me.MasterTemplateId.Value = 0)
          End If

          ' In an editable grid, each visible column is made editable; hidden columns keep their
          ' settings.
          If Me.GridEditable Then
            For Each column As GridColumn In .Columns
              If column.Visible Then
                Dim colname = column.FieldName
                column.OptionsColumn.AllowEdit = True
              End If
            Next
          End If

          ' When the parent key is the master template, both of its columns are hidden whatever
          ' the filter.
          Select Case Me.ParentKeyColumnName
            Case "MasterTemplateId"
              .Columns("MasterTemplateId").Visible = False
              .Columns("Master Template").Visible = False
          End Select

          UIHelper.DevExpressGrid.HideColumnIfExists(Me.GridView, "PivotReportingTemplateGroupId")

          'Hide IsCustomQuery
          Dim col As GridColumn = .Columns.ColumnByFieldName("Is Custom Query")
          If col Is Nothing = False Then
            col.Visible = False
          End If

          'Hide MasterTemplateId
          col = .Columns.ColumnByFieldName("MasterTemplateId")
          If col Is Nothing = False Then
            col.Visible = False
          End If

          ' Visible indexes are reset after the visibility changes. If the focused column is now
          ' hidden, focus moves to the first visible column that can take it.
          Me.VisibleColumnIndexesReset()

          If Me.GridView.FocusedColumn Is Nothing = False AndAlso Me.GridView.FocusedColumn.VisibleIndex < 0 Then
            For Each col In Me.GridView.VisibleColumns
              If col.OptionsColumn.AllowFocus Then
                Me.GridView.FocusedColumn = col
                Exit For
              End If
            Next
          End If
          ' Display Type shows its stored value through the lookup loaded in LoadListControls.
          col = .Columns.ColumnByFieldName("Display Type")
          If col Is Nothing = False Then
            col.ColumnEdit = Me.RiLkpDisplayType
          End If

          col = .Columns.ColumnByFieldName("App User")
          If col Is Nothing = False Then
            col.Caption = "User"
          End If

          UIHelper.XtraGridViewSetAllGridColumnAlignsByDataType(Me.GridView)

          ' Auto width is turned off before BestFitColumns so the fitted widths hold. The saved
          ' layout loads last so it overrides these defaults.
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
  End Sub

  ''' <summary>
  ''' Reacts only to PivotReportingTemplate changes, and not while disposed or during a save. Create
  ''' and Update refresh the grid only when it is not editable; Restore always refreshes.
  ''' </summary>
  Private Sub objObjectEvents_evtObjectChanged(ByVal ObjectType As String, ByVal Action As [Interfaces].IObjectEvents.zalbeRexAction, ByVal Values As Object) Handles objObjectEvents.evtObjectChanged
    Dim view As GridView
    Dim focusedRowHandle As Integer

    Try
      If Me.IsDisposed Then Exit Sub
      If GridUpdateInProgress Then Exit Sub

      Select Case ObjectType
        Case "PivotReportingTemplate"
          Select Case Action
            Case Interfaces.IObjectEvents.zalbeRexAction.Create, Interfaces.IObjectEvents.zalbeRexAction.Update
              If Me.GridEditable Then Exit Sub
              CheckForChangesAndRefreshData(Values, "")
            Case Interfaces.IObjectEvents.zalbeRexAction.Delete
              view = Me.gvList
              focusedRowHandle = view.FocusedRowHandle
              ' After rows are removed, the old focused handle is capped to the last row. For
              ' example, focus on row 9 with eight rows left selects row 7.
              BaseRowRemoveById(Values, "")
              If focusedRowHandle > view.RowCount - 1 Then focusedRowHandle = view.RowCount - 1
              view.SelectRow(focusedRowHandle)
            Case Interfaces.IObjectEvents.zalbeRexAction.Restore
              CheckForChangesAndRefreshData()
            Case Else
              'Do Nothing
          End Select

        Case Else
          'Do Nothing
      End Select

    Catch ex As Exception
      mSysArgs.ShowErr(Me, Me.GetType().Name & " ." & System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)
    End Try
  End Sub

  Private Sub objObjectEvents_evtSendMessage(ByVal MessageId As Long, ByVal Message As Object) Handles objObjectEvents.evtSendMessage

  End Sub


#Region " Print and Export Functionality "

  ''' <summary>
  ''' Builds the criteria line for printing from the combo text, for example "Master Template=Sales;
  ''' " when the combo shows " Sales ".
  ''' </summary>
  Private Function GetReportCriteria() As String
    Dim s As String = ""

    s = s & "Master Template=" & Trim(Me.CmbMasterTemplateId.Text) & ";" & "   "

    Return s
  End Function

  ''' <summary>
  ''' Landscape is chosen when the view has more than four columns, hidden ones included; five
  ''' columns give landscape.
  ''' </summary>
  Public Overrides Sub PrintGrid(ByVal previewFirst As Boolean)
    Dim args As New BeforeGridPrintEventArguments

    Try
      args.Title = "Pivot Reporting Template List"
      args.SubTitle = ""
      args.Criteria = GetReportCriteria()
      args.UserName = mSysArgs.AppUserName
      args.FooterText = ""
      args.Landscape = (Me.GridView.Columns.Count > 4)

      BasePrintGrid(previewFirst, args)

    Catch ex As Exception
      mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)

    End Try
  End Sub

#End Region

  Private Sub PivotReportingTemplateListControl_ReactivateDeleted(value As Object) Handles MyBase.ReactivateDeleted
    Try
      With Me.BusinessObject

        '===============================================================================
        'Build a list of keys to be processed
        '===============================================================================
        Dim delkeys As List(Of Object)
        If TypeOf value Is System.Collections.IList Then
          'Multiple records selected
          delkeys = CType(value, List(Of Object))
          For Each DeleteKey In delkeys
          Next
        End If
      End With
    Catch ex As Exception
      mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)
    End Try
  End Sub

  ''' <summary>
  ''' Refreshes only when auto refresh on filter change is enabled.
  ''' </summary>
  Private Sub PivotReportingTemplateListControl_DeletedDateChanged(value As Date) Handles MyBase.DeletedDateChanged
    Try
      If AutoRefreshOnFilterChanged Then RefreshData()
    Catch ex As Exception
      mSysArgs.ShowErr(Me, ex)
    End Try
  End Sub

  ''' <summary>
  ''' Changing the master template refreshes the grid, except while LoadListControls has auto
  ''' refresh turned off.
  ''' </summary>
  Private Sub CmbMasterTemplateId_EditValueChanged(sender As Object, e As EventArgs) Handles CmbMasterTemplateId.EditValueChanged
    Try
      If AutoRefreshOnFilterChanged Then RefreshData()
    Catch ex As Exception
      mSysArgs.ShowErr(Me, ex)
    End Try
  End Sub

#End Region

  ''' <summary>
  ''' Group Colour cells in data rows take the stored integer as an ARGB background colour, and the
  ''' text is blanked so only the colour shows. A value of 0 keeps the default background.
  ''' </summary>
  Private Sub GvMain_CustomDrawCell(sender As Object, e As DevExpress.XtraGrid.Views.Base.RowCellCustomDrawEventArgs) Handles gvList.CustomDrawCell
    If e.Column.FieldName = "Group Colour" Then
      If CType(sender, GridView).IsDataRow(e.RowHandle) = True Then
        Dim colour As Integer = CInt(e.CellValue)

        If colour <> 0 Then e.Appearance.BackColor = System.Drawing.Color.FromArgb(colour)


        e.DisplayText = String.Empty
      End If
    End If
  End Sub

End Class
