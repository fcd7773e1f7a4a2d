' Shows error log records in an editable grid, filtered by an error-time range, an app-user combo
' and a three-state Submitted check box. Init checks and binds the ErrorLog business object, then
' InitCommon stores the sys args, adds a group count, loads the user combo, sets a default date
' range and may load data. Each refresh raises FetchGridArguments to build the query filter, then
' AfterRefreshData hides and formats columns unless a custom layout is loaded. Grid saves and list
' deletes go through the business object inside an object-events cache, and change events from
' elsewhere refresh, prune or reload the list. GridUpdateInProgress is the shared flag that stops
' refreshes and event handling while HandleGridSave runs.
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports Torvovia.Reporting
Imports Torvovia.WinUI.Application
Imports Torvovia.WinUI.BaseListControl
Imports Torvovia.WinUI.UIHelper

''' <summary>
''' The bound ErrorLog business object lives in the base DataObject, and the filter state lives in
''' the search controls rsDtrErrorTime, CmbAppUserId and ChkSubmitted rather than in fields.
''' </summary>
Public Class MinErrorLogListControl
   Inherits BaseDapperListControl
#Region "Sub new"
   ''' <summary>
   ''' InitializeComponent must run before Init, because InitCommon and the filter properties read
   ''' the designer-created controls and GridView.
   ''' </summary>
   Public Sub New()
      MyBase.New()
      InitializeComponent()
   End Sub
#End Region

   ''' <summary>
   ''' Rejects a null business object, or one without SysArgs, before binding it, so InitCommon
   ''' never gets null sys args; because BusinessObject is set first, InitCommon keeps it instead of
   ''' creating a new ErrorLog.
   ''' </summary>
   Public Overloads Sub Init(ByVal businessObject As Core.DapperBusinessObjects.ErrorLog)
      If businessObject Is Nothing Then
         Throw New ArgumentNullException("businessObject")
      Else
         If businessObject.SysArgs Is Nothing Then
            Throw New ArgumentNullException("SysArgs property of business object is not set")
         End If
      End If

      Me.BusinessObject = businessObject

      Me.InitCommon(businessObject.SysArgs)
   End Sub

   ''' <summary>
   ''' Order matters: mSysArgs must be set before LoadListControls, whose combo load uses it, and
   ''' the date range must be set before RefreshData so the first fetch is filtered. Called at 10:00
   ''' on day D, the range runs from 10:00 on D-7 to 10:00 on D+1.
   ''' </summary>
   Protected Overrides Sub InitCommon(ByVal sysArgs As ISystemArguments)
      Me.mSysArgs = sysArgs
      If Me.BusinessObject Is Nothing Then
         Me.BusinessObject = New DapperBusinessObjects.ErrorLog(sysArgs, Nothing)
      End If
      ' Enforced (permanent) deletes are offered only to users flagged IsTorvoviaUser.
      Me.AllowEnforcedDelete = sysArgs.CoreApp.CurrentAppUser.IsTorvoviaUser
      ' Adds a group summary that counts Id values in each group, shown on group rows as, for
      ' example, "Error Count: 12".
      Me.GridView.GroupSummary.Add(DevExpress.Data.SummaryItemType.Count, Me.colId.FieldName, Nothing, "Error Count: {0}")
      Me.LoadListControls()
      Me.FromErrorTime = Now.AddDays(-7)
      Me.ToErrorTime = Now.AddDays(1)
      ' With auto loading off, the caller must call RefreshData itself to fill the grid.
      If Me.EnableAutoDataLoading Then
         Me.RefreshData()
      End If
   End Sub
   ''' <summary>
   ''' Passes straight through to the view's preview option; PrintGrid also reads it to choose
   ''' between the error log report and the plain grid print.
   ''' </summary>
   Public Property GridShowPreview As Boolean
      Get
         Return Me.GridView.OptionsView.ShowPreview
      End Get
      Set(ByVal Value As Boolean)
         Me.GridView.OptionsView.ShowPreview = Value
      End Set
   End Property

   <System.ComponentModel.Browsable(False)>
   <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
   Public Property BusinessObject As Core.DapperBusinessObjects.ErrorLog
      Get
         ' Typed view over DataObject: it returns Nothing when DataObject holds anything other
         ' than an ErrorLog, so the fetch, save and delete code relies on Init or InitCommon
         ' having set it.
         If TypeOf DataObject Is DapperBusinessObjects.ErrorLog Then
            Return CType(DataObject, DapperBusinessObjects.ErrorLog)
         Else
            Return Nothing
         End If
      End Get
      Set(ByVal Value As Core.DapperBusinessObjects.ErrorLog)
         DataObject = Value
      End Set
   End Property
   <System.ComponentModel.Browsable(False)>
   <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
   Public Property FromErrorTime As Date
      Get
         Return CDate(Me.rsDtrErrorTime.FromValue)
      End Get
      Set(ByVal Value As Date)
         Me.rsDtrErrorTime.FromValue = Value
      End Set
   End Property
   <System.ComponentModel.Browsable(False)>
   <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
   Public Property ToErrorTime As Date
      Get
         Return CDate(Me.rsDtrErrorTime.ToValue)
      End Get
      Set(ByVal Value As Date)
         Me.rsDtrErrorTime.ToValue = Value
      End Set
   End Property

   <System.ComponentModel.Browsable(False)>
   <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
   Public Property AppUserId As Integer?
      Get
         ' An edit value of 0 means no user is chosen and reads back as Nothing; CInt of a Nothing
         ' edit value also gives 0. LoadListControls writes 0, so the unfiltered state reads as
         ' Nothing.
         If CInt(CmbAppUserId.EditValue) = 0 Then
            Return Nothing
         Else
            Return CInt(CmbAppUserId.EditValue)
         End If
      End Get
      Set(ByVal Value As Integer?)
         Me.CmbAppUserId.EditValue = Value
      End Set
   End Property

   Private _appUser As AppUser
   ''' <summary>
   ''' Creates one AppUser business object on first use and keeps it in step with AppUserId: it
   ''' reopens the record only when the loaded ID differs from the chosen one, and uses a new blank
   ''' record when no user is chosen.
   ''' </summary>
   Public ReadOnly Property AppUser() As AppUser
      Get
         If _appUser Is Nothing Then
            _appUser = New AppUser(mSysArgs)
            _appUser.AddNew()
         End If
         With _appUser
            Dim chosenId As Integer = If(AppUserId, 0)
            ' Example: loaded ID 5 with chosen 7 opens record 7; loaded ID 5 with chosen Nothing
            ' (0) calls AddNew; loaded ID 5 with chosen 5 keeps the record as it is.
            If (.ID Is Nothing AndAlso chosenId <> 0) OrElse (.ID IsNot Nothing AndAlso CInt(.ID) <> chosenId) Then
               'Open record if ID changed or not loaded but AppUserId valid
               If chosenId = 0 Then
                  'New record Null chosen
                  .AddNew()
               Else
                  Dim result As IMethodResult = .OpenRecord(AppUserId)
                  If result.Result <> IMethodResult.MethodResultStatus.Pass Then
                     ' The cached object is dropped before throwing, so the next access starts
                     ' again from a new record instead of a half-opened one.
                     _appUser = Nothing
                     Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                  End If
               End If
            End If
         End With
         Return _appUser
      End Get
   End Property
   Private Sub AppUserIdControlLoad()
      ' Reloads the user combo through the shared loader, adding its extra item at the end of the
      ' list and passing the control's DeletedDate; it is also called when an AppUser change event
      ' arrives.
      ControlLoadsModule.CmbAppUserIdLoad(mSysArgs, CmbAppUserId, Constants.addItemIndex.AddToEndOfList, Me.DeletedDate)
   End Sub

   <System.ComponentModel.Browsable(False)>
   <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
   Public Property Submitted As System.Windows.Forms.CheckState
      Get
         ' Checked and Unchecked filter the list on Submitted True or False and also set the
         ' default for new records; Indeterminate adds no filter and hides the Submitted column.
         Return Me.ChkSubmitted.CheckState
      End Get
      Set(ByVal Value As System.Windows.Forms.CheckState)
         Me.ChkSubmitted.CheckState = Value
      End Set
   End Property

#Region "Load the controls for searching"
   Public Overloads Sub LoadListControls()
      ' Auto refresh is turned off while the combo is reloaded and reset to 0, so its
      ' EditValueChanged handler does not refresh the grid for each step; the earlier setting is
      ' then restored rather than forced on.
      Dim previousAutoRefresh As Boolean = Me.AutoRefreshOnFilterChanged
      Me.AutoRefreshOnFilterChanged = False
      Me.AppUserIdControlLoad()
      Me.AppUserId = 0
      Me.AutoRefreshOnFilterChanged = previousAutoRefresh
   End Sub

   ''' <summary>
   ''' Raised during a refresh to collect the query filter; only filters that are set add a
   ''' condition. Example: range D-7 to D+1, user 3 and Submitted checked give ErrorTime within the
   ''' range, AppUserId = 3 and Submitted = True, while an unset user and Indeterminate add nothing.
   ''' </summary>
   Private Sub ErrorLogListControl_FetchGridArguments(sender As Object, gridRefreshArgs As GridRefreshArguments) Handles Me.FetchGridArguments
      Dim filterArgs As IDapperFilterArguments = Me.BusinessObject.CreateFilterArguments
      With filterArgs
         ' The range is skipped only when the From date equals the shared empty-date constant; the
         ' To date is not checked on its own.
         If Me.FromErrorTime <> Constants.EmptyDateValue Then
            .AddDateRange("ErrorTime", Me.FromErrorTime, Me.ToErrorTime)
         End If
         If AppUserId IsNot Nothing AndAlso AppUserId <> 0 Then
            .Add("AppUserId", Me.AppUserId.Value, "=", "", "")
         End If
         If Me.Submitted = CheckState.Checked Then
            filterArgs.Add("Submitted", True, "=", "", "")
         ElseIf Me.Submitted = CheckState.Unchecked Then
            filterArgs.Add("Submitted", False, "=", "", "")
         End If
      End With
      gridRefreshArgs.DapperFilterArgs = filterArgs
   End Sub

   Public Overrides Sub RefreshData()
      ' Does nothing while a grid save is running, so saving rows does not reload the data source
      ' under HandleGridSave's loop.
      If Not Me.GridUpdateInProgress Then
         Try
            ' Without a custom layout the columns are cleared so the base refresh rebuilds them
            ' from the new data, and AfterRefreshData then hides and formats them again; a loaded
            ' custom layout keeps its columns.
            If Me.GridView IsNot Nothing AndAlso Not CustomLayoutLoaded Then
               Me.GridView.Columns.Clear()
            End If

            MyBase.RefreshData()

         Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
         End Try
      End If
   End Sub
#End Region

   Public Function SaveChanges() As Boolean
      ' Returns True when every changed row saved or there was nothing to save, and False after
      ' the first failed save or an exception.
      Return Me.HandleGridSave()
   End Function

#Region "Edit or view a record"

   ''' <summary>
   ''' A Nothing KeyValues opens the edit form for a new record; otherwise it opens the first key.
   ''' Defaults copied from the current filters make a record created here match the list it came
   ''' from.
   ''' </summary>
   Public Overrides Sub EditRecordShow(ByVal sender As Object, ByVal e As EditRecordShowArguments)

      Dim frmMaint As Form
      Dim errorLogEdit As MinErrorLogEdit
      Dim id As Integer = 0

      Try
         Dim defaultValues As List(Of DefaultValue) = New List(Of DefaultValue)

         ' AppUserId may be Nothing when no user is filtered, and that Nothing is passed on as the
         ' default.
         defaultValues.Add(New DefaultValue("AppUserId", Me.AppUserId))
         Select Case Me.Submitted
            Case CheckState.Checked
               defaultValues.Add(New DefaultValue("Submitted", True))

            Case CheckState.Indeterminate
               'No default value

            Case CheckState.Unchecked
               defaultValues.Add(New DefaultValue("Submitted", False))
         End Select

         ' For a new record id stays 0, which OpenForm receives together with the filter defaults.
         If e.KeyValues Is Nothing Then
            errorLogEdit = New MinErrorLogEdit(mSysArgs)
            errorLogEdit.OpenForm(id, defaultValues)
            errorLogEdit.UIHasErrors()

         Else
            ' With a multi-row selection only the first key is opened.
            If TypeOf e.KeyValues Is IList Then
               id = CInt(CType(e.KeyValues, IList)(0))
            Else
               id = CInt(e.KeyValues)
            End If

            ' An open, undisposed edit form already showing this id is restored if minimized and
            ' brought to the front instead of opening a second copy; forms are matched by the name
            ' "MinErrorLogEdit".
            For Each frmMaint In System.Windows.Forms.Application.OpenForms
               If frmMaint.Name = "MinErrorLogEdit" AndAlso Not frmMaint.IsDisposed Then
                  errorLogEdit = CType(frmMaint, MinErrorLogEdit)
                  If CInt(errorLogEdit.Id) = id Then
                     With errorLogEdit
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

            errorLogEdit = New MinErrorLogEdit(mSysArgs)
            errorLogEdit.OpenForm(id, defaultValues)
         End If

      Catch ex As Exception
         mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & System.Reflection.MethodBase.GetCurrentMethod().Name, ex)
      End Try
   End Sub

   ''' <summary>
   ''' Works in two passes: first each existing record is asked whether it may be deleted, stopping
   ''' on an error or a declined warning; only when every key gets through is the whole list deleted
   ''' in one call inside an object-events cache.
   ''' </summary>
   Public Overrides Sub DeleteRecordShow(ByVal sender As Object, ByVal e As DeleteRecordShowArguments)
      Dim result As IMethodResult
      Dim keysList As List(Of Object)
      Const DELETE_MESSAGE_TITLE As String = "Delete Error Log Record"

      If TypeOf e.KeyValues Is IList Then
         ' An IList key set must be a List(Of Object), the type this cast expects; an empty list
         ' only shows a message.
         keysList = CType(e.KeyValues, List(Of Object))
         If keysList.Count = 0 Then
            XtraMessageBox.Show("No records have been selected", "Delete Error Log record(s)", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
         End If
      Else
         keysList = New List(Of Object) From {e.KeyValues}
      End If
      Dim enforceDelStr As String = ""
      ' The prompt says PERMANENTLY only when enforced deletes are allowed and deleted records are
      ' shown, the same condition that sets EnforceDelete below, so the wording matches the delete
      ' actually run.
      If Me.AllowEnforcedDelete AndAlso Not Me.HideDeleted Then
         enforceDelStr = "Do you want to PERMANENTLY "
      End If
      ' Any answer other than No goes ahead; the default button is the second one, No.
      If XtraMessageBox.Show(enforceDelStr & "Delete the " & keysList.Count.ToString & " selected Error Log record(s)?", "Delete Error Log Records", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) <> DialogResult.No Then

         For Each key As Object In keysList
            ' Keys that no longer exist skip this check but are still passed to
            ' DeleteRecordsByIds.
            If Me.BusinessObject.RecordExists(key) Then
               result = Me.BusinessObject.DeleteRecordOk(key, False)

               Select Case result.Result
                  Case IMethodResult.MethodResultStatus.Pass
                     'Delete OK
                     Continue For

                  ' A Warn result with an ErrorMessage stops the whole delete; with only a
                  ' WarningMessage the user may go on to the next key or stop.
                  Case IMethodResult.MethodResultStatus.Warn
                     'Record marked as non-deletable
                     If Len(result.ErrorMessage) > 0 Then
                        XtraMessageBox.Show(result.ErrorMessage, DELETE_MESSAGE_TITLE, MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                        Exit Sub
                     Else
                        If XtraMessageBox.Show("Warning: " & vbCrLf &
                                         result.WarningMessage & vbCrLf &
                                         "Continue ?",
                                         "Remove Error Log Record",
                                         MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.No Then
                           Continue For
                        Else
                           Exit Sub
                        End If
                     End If

                  Case Else
                     mSysArgs.ShowErr(Me, result)
                     Exit Sub
               End Select
            End If
         Next

         Try
            ' The cache opened here is committed only after a successful delete and dropped when
            ' the delete fails or throws.
            objObjectEvents.CacheStart()

            Me.BusinessObject.EnforceDelete = Me.AllowEnforcedDelete And Not Me.HideDeleted
            result = Me.BusinessObject.DeleteRecordsByIds(keysList.ToArray, False)
            If result.Result <> IMethodResult.MethodResultStatus.Pass Then
               objObjectEvents.CacheDrop()
               mSysArgs.ShowErr(Me, result)
            Else
               ' The deleted keys are announced under the business object's type name before the
               ' one-second pause and the cache commit.
               mSysArgs.ObjectEvents.ObjectChanged(Me.BusinessObject.GetType.Name, IObjectEvents.zalbeRexAction.ObjectDeleted, keysList)
               System.Threading.Thread.Sleep(1000)
               objObjectEvents.CacheCommit()
               ' DeletedDate moves to the server's current time only when deleted-date tracking is
               ' used and deleted rows are hidden.
               If Me.UsesDeletedDate AndAlso Me.HideDeleted Then
                  Me.DeletedDate = mSysArgs.GetServerDate
               End If
            End If

         Catch ex As Exception
            objObjectEvents.CacheDrop()
            mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & System.Reflection.MethodBase.GetCurrentMethod().Name, ex)
         End Try
      End If

   End Sub
#End Region


   ''' <summary>
   ''' Runs when the grid adds a row: the row's model is handed to the business object, AddNew fills
   ''' its defaults, and the model is read back, since AddNew may replace it, before the filter
   ''' defaults are applied on top.
   ''' </summary>
   Private Sub ErrorLogListControl_InitNewRow(sender As Object, e As DevExpress.XtraGrid.Views.Grid.InitNewRowEventArgs) Handles Me.InitNewRow
      Try
         Dim model As DapperEntityModels.ErrorLog = CType(CType(sender, ColumnView).GetRow(e.RowHandle), DapperEntityModels.ErrorLog)
         Me.BusinessObject.Model = model
         Me.BusinessObject.AddNew()
         model = Me.BusinessObject.Model
         'Default the parent key column
         If Len(ParentKeyColumnName) > 0 Then
            ' The new row carries ErrorLogId -1 until it is saved; HandleGridSave then copies the
            ' saved id back into the row.
            model.ErrorLogId = -1
         End If
         'Default filtered column values (if applicable)
         If AppUserId <> 0 Then model.AppUserId = AppUserId.Value
         Select Case Me.Submitted
            Case CheckState.Checked
               model.Submitted = True

            Case CheckState.Indeterminate
               'Do nothing

            Case CheckState.Unchecked
               model.Submitted = False
         End Select

      Catch ex As Exception
         mSysArgs.ShowErr(Me, ex)
      End Try
   End Sub

   ''' <summary>
   ''' Rows are not validated here; errors come from SaveRecord during HandleGridSave.
   ''' </summary>
   Public Overrides Sub OnValidateGridRow(view As GridView, row As DataRow, e As DevExpress.XtraGrid.Views.Base.ValidateRowEventArgs)
      'Nothing required here - validating in model
   End Sub

   ''' <summary>
   ''' Walks the grid's data source and saves only rows marked New or Modified, one at a time
   ''' through the business object; the first failed save drops the event cache and returns False,
   ''' leaving rows saved before it in place. GridUpdateInProgress stays True until Finally, so
   ''' RefreshData and change events do nothing meanwhile.
   ''' </summary>
   Public Overrides Function HandleGridSave() As Boolean
      Dim result As IMethodResult
      Dim currentItem As DapperQueries.ErrorLog.FetchListQuery.Model

      Try
         Me.GridUpdateInProgress = True
         ' The data source must be a list of the fetch-list query model; any other type makes this
         ' cast throw, which the Catch reports and turns into False.
         Dim source As IEnumerable(Of DapperQueries.ErrorLog.FetchListQuery.Model) = CType(Me.Grid.DataSource, IEnumerable(Of DapperQueries.ErrorLog.FetchListQuery.Model))
         If source IsNot Nothing AndAlso source.Count > 0 Then
            Me.objObjectEvents.CacheStart()
            For Each currentItem In source
               Select Case currentItem.ObjectState
                  Case ObjectStateIndex.[New], ObjectStateIndex.Modified
                     Me.BusinessObject.PopulateModelFromQueryModel(currentItem)

                     Dim e As ValidateRowEventArgs = New ValidateRowEventArgs(0, currentItem)

                     result = Me.BusinessObject.SaveRecord()
                     Select Case result.Result
                        Case IMethodResult.MethodResultStatus.Pass
                           ' After a pass, the row's Id and concurrency stamp are copied from the
                           ' saved model so the grid row matches the stored record for any later
                           ' save.
                           If currentItem.Id <> Me.BusinessObject.Model.ErrorLogId Then
                              currentItem.Id = Me.BusinessObject.Model.ErrorLogId
                           End If

                           If Not currentItem.ConcurTimeStamp.Equals(Me.BusinessObject.Model.ConcurTimeStamp) Then
                              currentItem.ConcurTimeStamp = Me.BusinessObject.Model.ConcurTimeStamp
                           End If

                        Case Else
                           Me.objObjectEvents.CacheDrop()
                           mSysArgs.ShowErr(Me, result)
                           Return False
                     End Select
                  Case Else
                     'Do nothing
               End Select
            Next
            Me.objObjectEvents.CacheObjectTypeCommit()
         End If
         ' Also returns True when the source is Nothing or empty, without opening a cache.
         Return True

      Catch ex As Exception
         Me.objObjectEvents.CacheDrop()
         mSysArgs.ShowErr(Me, ex)
      Finally
         Me.GridUpdateInProgress = False
      End Try
      Return False
   End Function

   ''' <summary>
   ''' Sets up the default columns after each refresh unless a custom layout is loaded: hides keys,
   ''' the timestamp and columns fixed by a filter, allows editing of visible columns when the grid
   ''' is editable, formats ErrorTime, best-fits widths, then applies the saved grid layout last.
   ''' </summary>
   Private Sub ErrorLogListControl_AfterRefreshData(sender As Object) Handles Me.AfterRefreshData
      If Me.GridView IsNot Nothing AndAlso Not CustomLayoutLoaded Then
         Try
            With Me.GridView
               .BeginUpdate()
               Dim gridColumnsHide As New List(Of String)
               If .Columns.Count > 0 Then
                  ' The first column is hidden by position whatever its field, along with the raw
                  ' AppUserId key.
                  gridColumnsHide.Add(.Columns(0).FieldName)
                  gridColumnsHide.Add("AppUserId")
                  ' The AppUser name column is hidden only when one user is filtered, since every
                  ' row then shows that same user.
                  If AppUserId IsNot Nothing AndAlso AppUserId <> 0 Then
                     gridColumnsHide.Add("AppUser")
                  End If
                  If Me.Submitted = CheckState.Indeterminate Then
                     gridColumnsHide.Add("Submitted")
                  End If

                  gridColumnsHide.Add("ConcurTimeStamp")

                  For Each gridColHide As String In gridColumnsHide
                     UIHelper.DevExpressGrid.HideGridColumn(Me.GridView, gridColHide)
                  Next

                  If Me.GridEditable Then
                     Dim column As GridColumn
                     Dim fieldname As String
                     For Each column In .Columns
                        If column.Visible Then
                           fieldname = column.FieldName
                           column.OptionsColumn.AllowEdit = True
                        End If
                     Next
                  End If

                  ' A parent key column hides its own column; for AppUserId both the key and the
                  ' user name columns are hidden.
                  Select Case ParentKeyColumnName
                     Case "ErrorTime"
                        .Columns("ErrorTime").Visible = False
                        .Columns("ErrorTime").Visible = False
                     Case "AppUserId"
                        .Columns("AppUserId").Visible = False
                        .Columns("AppUser").Visible = False
                     Case "Submitted"
                        .Columns("Submitted").Visible = False
                        .Columns("Submitted").Visible = False
                  End Select

                  Me.VisibleColumnIndexesReset()

                  ' If hiding left the focused column out of view, focus moves to the first
                  ' visible column that can take focus.
                  If .FocusedColumn IsNot Nothing AndAlso .FocusedColumn.VisibleIndex < 0 Then
                     'Set the focused column to the first column if it is currently NOT visible
                     Dim col As GridColumn
                     For Each col In .VisibleColumns
                        If col.OptionsColumn.AllowFocus Then
                           .FocusedColumn = col
                           Exit For
                        End If
                     Next
                  End If

                  If .Columns.Count > 0 Then
                     ' ErrorTime shows in the short date-time "g" pattern and groups by date
                     ' ranges.
                     With .Columns("ErrorTime")
                        .DisplayFormat.FormatType = DevExpress.Utils.FormatType.DateTime
                        .DisplayFormat.FormatString = "g"
                        .GroupInterval = DevExpress.XtraGrid.ColumnGroupInterval.DateRange
                     End With
                  End If

                  'Apply custom formatting
                  XtraGridViewSetAllGridColumnAlignsByDataType(Me.GridView)

                  .OptionsView.ColumnAutoWidth = False
                  .BestFitColumns()

                  'Load pre set grid layout
                  Me.LoadGridLayout(mSysArgs)
               End If
            End With

         Catch ex As Exception
            mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & System.Reflection.MethodBase.GetCurrentMethod().Name, ex)
         Finally
            ' EndUpdate sits in Finally so it pairs with BeginUpdate even when the setup throws.
            Me.GridView.EndUpdate()
         End Try
      End If
   End Sub

   ''' <summary>
   ''' Ignored once disposed or during a grid save; a call from another thread is passed to the UI
   ''' thread with Invoke and then handled there by object type and action.
   ''' </summary>
   Private Sub ObjObjectEvents_EvtObjectChanged(objectType As String, action As IObjectEvents.zalbeRexAction, values As Object) Handles objObjectEvents.evtObjectChanged
      If Not Me.IsDisposed Then
         Try
            If Me.GridUpdateInProgress Then
               'Hmm OK are we saving a change hear that also results in a call to the code below ???????????
               Exit Sub
            End If
            If Me.InvokeRequired Then
               Me.Invoke(New Action(Sub()
                                       Me.ObjObjectEvents_EvtObjectChanged(objectType, action, values)
                                    End Sub))
               Exit Sub
            End If

            Select Case objectType
               Case "ErrorLog"
                  Select Case action
                     Case IObjectEvents.zalbeRexAction.ObjectSaved, IObjectEvents.zalbeRexAction.ObjectInserted
                        If Me.GridEditable Then
                           'Edit in progress so do not disturb the grid with changes.
                           Exit Sub
                        End If
                        Me.CheckForChangesAndRefreshData(values, "")
                     Case IObjectEvents.zalbeRexAction.ObjectDeleted
                        With Me.gvList
                           ' Keeps the selection close to where it was: after the rows are removed
                           ' the old handle is limited to the last row, so focused handle 9 with 9
                           ' rows left becomes 8.
                           Dim rowHandle As Integer = .FocusedRowHandle
                           Me.BaseRowRemoveById(values, "")
                           If rowHandle > .RowCount - 1 Then
                              rowHandle = .RowCount - 1
                           End If
                           .SelectRow(rowHandle)
                        End With

                     Case IObjectEvents.zalbeRexAction.ObjectCacheCommitted
                        ' A cache commit triggers a check for changes and a refresh, with no
                        ' particular values.
                        Me.CheckForChangesAndRefreshData()
                     Case Else
                        'Do nothing
                  End Select

               Case "AppUser"
                  'AppUser change response
                  Me.AppUserIdControlLoad()
               Case Else
                  'Do nothing
            End Select

         Catch ex As Exception
            mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & System.Reflection.MethodBase.GetCurrentMethod().Name, ex)
         End Try
      End If
   End Sub

   Private Sub ObjObjectEvents_EvtSendMessage(messageId As Long, message As Object) Handles objObjectEvents.evtSendMessage
      If Not Me.IsDisposed Then
         'Do nothing
      End If
   End Sub

#Region "Report Printing and Exporting"
   ''' <summary>
   ''' Builds the printed criteria from the controls' display texts, each entry ending in a
   ''' semicolon and three spaces, such as "App User=name;   ".
   ''' </summary>
   Private Function GetReportCriteria() As String
      Dim strCriteria As String
      strCriteria = ""
      strCriteria = strCriteria & "Error Time=" & Trim(Me.rsDtrErrorTime.Text) & ";   "
      strCriteria = strCriteria & "App User=" & Trim(Me.CmbAppUserId.Text) & ";   "
      strCriteria = strCriteria & "Submitted=" & Trim(Me.ChkSubmitted.Text) & ";   "
      Return strCriteria
   End Function
#End Region

   Private Sub ErrorLogListControl_ReactivateDeleted(value As Object) Handles Me.ReactivateDeleted
      Dim errorLogObject As DapperBusinessObjects.ErrorLog = Me.BusinessObject

      Try
         If TypeOf value Is IList Then
            Dim key As Object
            For Each key In CType(value, List(Of Object))

            Next
         End If

      Catch ex As Exception
         mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & System.Reflection.MethodBase.GetCurrentMethod().Name, ex)
      End Try
   End Sub

   Private Sub ErrorLogListControl_DeletedDateChanged(value As Date) Handles Me.DeletedDateChanged
      Try
         ' The filter handlers here share one pattern: refresh only while
         ' AutoRefreshOnFilterChanged is on, which LoadListControls turns off during its reloads.
         If Me.AutoRefreshOnFilterChanged Then
            Me.RefreshData()
         End If

      Catch ex As Exception
         mSysArgs.ShowErr(Me, ex)
      End Try
   End Sub

   Private Sub rsDtrErrorTime_EditValueChanged(sender As Object, e As EventArgs) Handles rsDtrErrorTime.EditValueChanged
      Try
         If Me.AutoRefreshOnFilterChanged Then
            Me.RefreshData()
         End If

      Catch ex As Exception
         mSysArgs.ShowErr(Me, ex)
      End Try
   End Sub
   Private Sub CmbAppUserId_EditValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CmbAppUserId.EditValueChanged
      Try
         If Me.AutoRefreshOnFilterChanged Then
            Me.RefreshData()
         End If

      Catch ex As Exception
         mSysArgs.ShowErr(Me, ex)
      End Try
   End Sub

   Private Sub ChkSubmitted_EditValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChkSubmitted.EditValueChanged
      Try
         If Me.AutoRefreshOnFilterChanged Then
            Me.RefreshData()
         End If

      Catch ex As Exception
         mSysArgs.ShowErr(Me, ex)
      End Try
   End Sub

   Private Sub DeleteSubmittedButton_Click(sender As Object, e As EventArgs) Handles DeleteSubmittedButton.Click
      ' After an OK confirmation, deletes submitted error logs through a new ErrorLog object
      ' rather than the bound one, then refreshes the list.
      If MessageBoxShow("Are you sure you want to permanently delete submitted errors?", "Delete Submitted Errors?", MessageBoxButtons.OKCancel, MessageBoxIcon.Question) = DialogResult.OK Then
         Try
            Dim result As IMethodResult = New ErrorLog(mSysArgs).DeleteRecordsBySubmitted(True, False, True)
            If result.Result = IMethodResult.MethodResultStatus.Pass Then
               MessageBoxShow("Submitted records deleted", "Delete Submitted Errors", MessageBoxButtons.OK, MessageBoxIcon.Information)
               Me.RefreshData()
            Else
               mSysArgs.ShowErr(Me, result)
            End If
         Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
         End Try
      End If
   End Sub

   Private Sub DeleteOlderThanButton_Click(sender As Object, e As EventArgs) Handles DeleteOlderThanButton.Click
      ' The default answer is 60; an empty reply, as from cancelling, does nothing.
      Dim reply As String = InputBoxShow("Delete errors older than (days)", "Permanently delete error logs", "60", -1, -1)
      If Not String.IsNullOrEmpty(reply) Then
         Try
            ' IsNumeric accepts text such as "1.5" that Convert.ToInt32 rejects; that exception
            ' reaches the Catch and is shown as an error.
            If Not IsNumeric(reply) Then
               MessageBoxShow("'" & reply & "' is not a valid number", "Delete Error Logs", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Else
               'Delete errors older than
               Dim days As Integer = Convert.ToInt32(reply)
               Dim errorLogObject As New ErrorLog(mSysArgs)
               Dim filterArgs As New ErrorLog.FilterArguments()
               filterArgs.Clear()
               ' The cutoff is midnight today minus the given days and is strict: 60 entered on
               ' day D deletes logs whose ErrorTime is before 00:00 on D-60.
               filterArgs.ErrorTime("<") = Today.AddDays(-days)
               Dim result As IMethodResult = errorLogObject.DeleteRecordsByFilterArguments(filterArgs, False, True)
               If result.Result = IMethodResult.MethodResultStatus.Pass Then
                  MessageBoxShow("Error Log records deleted", "Delete Error Logs", MessageBoxButtons.OK, MessageBoxIcon.Information)
                  Me.RefreshData()
               Else
                  mSysArgs.ShowErr(Me, result)
               End If
            End If
         Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
         End Try
      End If
   End Sub

   ''' <summary>
   ''' With preview rows shown, prints the dedicated error log report over the filtered data;
   ''' otherwise the base grid print uses the title, criteria, user name and orientation set here.
   ''' </summary>
   Public Overrides Sub PrintGrid(previewFirst As Boolean)
      Dim gridBeforeArgs As New BeforeGridPrintEventArguments
      Try
         'Report Text
         gridBeforeArgs.Title = "Error Log List"
         gridBeforeArgs.SubTitle = ""
         gridBeforeArgs.Criteria = Me.GetReportCriteria
         gridBeforeArgs.UserName = mSysArgs.AppUserName
         gridBeforeArgs.FooterText = ""
         ' Landscape is chosen when the grid has more than four columns, hidden ones included.
         gridBeforeArgs.Landscape = Me.GridView.Columns.Count > 4
         If Me.GridShowPreview Then
            'Set report datasource and print
            Dim errorLogListReport As New Torvovia.Reporting.ErrorLogReport(mSysArgs, "Error Log List")
            errorLogListReport.DataSource = Me.GetFilteredData
            ' Only a Nothing data source shows the message; an empty list still goes on to preview
            ' or print.
            If errorLogListReport.DataSource Is Nothing Then
               MessageBoxShow("Nothing to print, datasource is empty", "Print Error Log List", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
               Dim printTool As New DevExpress.XtraReports.UI.ReportPrintTool(errorLogListReport, False)
               If previewFirst Then
                  printTool.ShowPreviewDialog(Me.LookAndFeel)
               Else
                  printTool.PrintDialog()
               End If
            End If

         Else
            Me.BasePrintGrid(previewFirst, gridBeforeArgs)
         End If

      Catch ex As Exception
         mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & System.Reflection.MethodBase.GetCurrentMethod().Name, ex)
      End Try
   End Sub
End Class
