' A WinForms list control that shows app user group records in a grid on top of BaseListControl,
' with in-grid editing, edit-form opening, deletion, reactivation, printing and LDAP sync. Init
' hands over the business object and its system arguments, and InitCommon then wires the shared
' object events, sets delete authority and button visibility, and loads data. The business
' object's data row map links business field names to grid column captions, which both row
' validation and saving depend on. Grid edits are checked by OnValidateGridRow and written by
' HandleGridSave. Change notifications on the shared ObjectEvents update the grid, except while
' GridUpdateInProgress is set during a save.
Imports Torvovia.Interfaces

<System.ComponentModel.ToolboxItem(True)>
Public Class AppUserGroupListControl
	Inherits BaseListControl

	Public Sub New()

		' This call is required by the Windows Form Designer.
		InitializeComponent()

		' Add any initialization after the InitializeComponent() call.

	End Sub

	''' <summary>
	''' Both the argument and its SysArgs are checked before anything is assigned. BusinessObject is
	''' set before InitCommon, so InitCommon keeps this instance instead of creating a default one.
	''' </summary>
	Public Overloads Sub Init(ByVal businessObject As Torvovia.Core.AppUserGroup)
		If businessObject Is Nothing Then Throw New ArgumentNullException("businessObject")
		If businessObject.SysArgs Is Nothing Then Throw New NullReferenceException("SysArgs property of business object is not set")

		Me.BusinessObject = businessObject

		Me.InitCommon(businessObject.SysArgs)

	End Sub

	''' <summary>
	''' mSysArgs and objObjectEvents are assigned first because the event handlers, error display
	''' and data loading below all use them. Data is fetched here only when EnableAutoDataLoading is
	''' on.
	''' </summary>
	Protected Overloads Overrides Sub InitCommon(ByVal sysArgs As ISystemArguments)
		Me.mSysArgs = sysArgs

		Me.objObjectEvents = mSysArgs.ObjectEvents

		If BusinessObject Is Nothing Then
			Me.BusinessObject = New Torvovia.Core.AppUserGroup(sysArgs)
		End If

		' Set this property to decide wether end users can remove past usage data
		' Tis must be based on the authority of the current user
		Me.AllowEnforcedDelete = sysArgs.CoreApp.CurrentAppUser.IsTorvoviaUser

		' Don't display the Sync button when not using LDAP 
		BtnLDAPSync.Visible = DirectCast(sysArgs.CoreApp.ApplicationRegistry, Torvovia.Core.AppRegistry).LDAPAuthenticationEnabled

		Me.LoadListControls()
		If EnableAutoDataLoading Then Me.RefreshData()

	End Sub

	''' <summary>
	''' Stored in the base DataObject, so the getter returns Nothing if DataObject holds another
	''' type. The setter rebuilds the row map, for example "AppUserGroupId" to "ID".
	''' OnValidateGridRow uses that map to find grid columns for errors, and HandleGridSave writes
	''' back the "Concur Time Stamp" column by that caption.
	''' </summary>
	<ComponentModel.Browsable(False), ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)>
	Public Property BusinessObject() As Torvovia.Core.AppUserGroup
		Get
			Return TryCast(Me.DataObject, Torvovia.Core.AppUserGroup)
		End Get
		Set(value As Torvovia.Core.AppUserGroup)
			Me.DataObject = value

			If Not value Is Nothing Then
				With value
					.DataRowMapReset()
					.DataRowMapAdd("AppUserGroupId", "ID")
					.DataRowMapAdd("ConcurTimeStamp", "Concur Time Stamp")
				End With
			End If
		End Set
	End Property

	''' <summary>
	''' The previous AutoRefreshOnFilterChanged value is kept and restored. Filter changes made
	''' between the two assignments therefore cannot trigger DeletedDateChanged refreshes.
	''' </summary>
	Public Sub LoadListControls()
		Dim blnAutoRefreshOnFilterChanged As Boolean = Me.AutoRefreshOnFilterChanged
		'Set the refresh to false at this stage 
		Me.AutoRefreshOnFilterChanged = False
		Me.AutoRefreshOnFilterChanged = blnAutoRefreshOnFilterChanged

	End Sub

	''' <summary>
	''' The deleted-date criterion is added only when deleted records are shown. It then selects
	''' records deleted on or after the control's DeletedDate. When deleted records are hidden, no
	''' criterion is set here.
	''' </summary>
	Private Sub AppUserGroupListControl_FetchGridArguments(ByVal sender As Object, ByVal gridRefreshArgs As GridRefreshArguments) Handles Me.FetchGridArguments
		Dim objFilterArgs As New Torvovia.Core.AppUserGroup.FilterArguments()

		With objFilterArgs
			If Not Me.HideDeleted Then
				.DeletedDate(">=") = Me.DeletedDate
			End If
		End With

		gridRefreshArgs.FilterArgs = objFilterArgs
	End Sub

	''' <summary>
	''' Skipped during HandleGridSave so the table being iterated is not reloaded. Columns are
	''' cleared only without a custom layout, so AfterRefreshData can rebuild them from the new
	''' data. Errors are shown rather than rethrown.
	''' </summary>
	Public Overrides Sub RefreshData()
		If Me.GridUpdateInProgress Then Exit Sub
		Try
			'Reset grid columns if a layout is not loaded 
			If Not Me.GridView Is Nothing Then
				If Not Me.CustomLayoutLoaded Then Me.GridView.Columns.Clear()
			End If

			MyBase.RefreshData()

		Catch ex As Exception
			mSysArgs.ShowErr(Me, ex)

		End Try
	End Sub

	Public Function SaveChanges() As Boolean
		Return Me.HandleGridSave()

	End Function

	''' <summary>
	''' Null KeyValues means a new record: the form opens with iID still at its default of 0 and no
	''' default values. Otherwise only the first key is used; for example, keys {12, 15} open record
	''' 12. An open, undisposed AppUserGroupEdit with the same Id is restored from minimized and
	''' brought to the front instead of opening a second form.
	''' </summary>
	Public Overrides Sub EditRecordShow(ByVal sender As Object, ByVal e As EditRecordShowArguments)
		Dim objEditForm As AppUserGroupEdit
		Dim iID As Integer
		Dim colDefaultValues As New List(Of DefaultValue)

		Try
			'See if the new or edit form is already open if it is bring it to the front 
			If e.KeyValues Is Nothing Then
				objEditForm = New AppUserGroupEdit(mSysArgs)
				objEditForm.SourceGridView = Me.GridView
				objEditForm.OpenForm(iID, colDefaultValues)
				objEditForm.UIHasErrors()
			Else
				If TypeOf e.KeyValues Is System.Collections.IList Then
					iID = CType(CType(e.KeyValues, System.Collections.IList)(0), Integer)
				Else
					iID = CType(e.KeyValues, Integer)
				End If

				' Bring the existing form to the front if not set to new value 
				For Each objForm As Form In System.Windows.Forms.Application.OpenForms
					If objForm.Name = "AppUserGroupEdit" AndAlso Not objForm.IsDisposed Then
						objEditForm = DirectCast(objForm, AppUserGroupEdit)
						If CInt(objEditForm.Id) = iID Then
							With objEditForm
								.SourceGridView = Me.GridView
								If .WindowState = FormWindowState.Minimized Then .WindowState = FormWindowState.Normal
								.Visible = True
								.BringToFront()
							End With
							Exit Sub
						End If
					End If
				Next

				objEditForm = New AppUserGroupEdit(mSysArgs)
				objEditForm.SourceGridView = Me.GridView
				objEditForm.OpenForm(iID, colDefaultValues)
			End If

		Catch ex As Exception
			mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & System.Reflection.MethodBase.GetCurrentMethod().Name, ex)

		End Try
	End Sub

	''' <summary>
	''' A single key is wrapped into a one-item list so the checks and the bulk delete handle one or
	''' many IDs alike. Any answer other than No proceeds. Every existing ID is checked with
	''' DeleteRecordOK before anything is deleted. A WARNING carrying an ErrorMessage, a declined
	''' warning, or any non-SUCCESS status aborts the whole delete. IDs for which RecordExists is
	''' false skip the check but are still passed to DeleteRecordsByIds.
	''' </summary>
	Public Overrides Sub DeleteRecordShow(ByVal sender As Object, ByVal e As DeleteRecordShowArguments)
		Dim strCaption As String = "Delete App User Group Record"
		Dim strAddWord As String = ""

		Dim itemIds As List(Of Object)

		If TypeOf e.KeyValues Is System.Collections.IList Then
			itemIds = DirectCast(e.KeyValues, List(Of Object))
			If itemIds.Count = 0 Then
				Me.MessageBoxShow("No records have been selected", "Delete App User Group record(s)", MessageBoxButtons.OK, MessageBoxIcon.Warning)
				Exit Sub
			End If
		Else
			itemIds = New List(Of Object)
			itemIds.Add(e.KeyValues)
		End If


		'Check to see if the record should be physically deleted
		If Me.AllowEnforcedDelete AndAlso Not Me.HideDeleted Then
			strAddWord = "Do you want to PERMANTLY "
		End If

		If Me.MessageBoxShow(strAddWord & "Delete the " & itemIds.Count.ToString & " selected App User Group record(s)?", "Delete App User Group Records",
			MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) <> System.Windows.Forms.DialogResult.No Then


			Dim blnEnforceDelete As Boolean
			Dim objDeleteResults As IMethodResult

			'Check before deleting 
			For Each dataItemId As Object In itemIds
				If Me.BusinessObject.RecordExists(dataItemId) = True Then
					objDeleteResults = Me.BusinessObject.DeleteRecordOK(dataItemId)

					Select Case objDeleteResults.Result
						Case IMethodResult.MethodResultStatus.SUCCESS

						Case IMethodResult.MethodResultStatus.WARNING
							If Len(objDeleteResults.ErrorMessage) > 0 Then
								Me.MessageBoxShow(objDeleteResults.ErrorMessage, strCaption, MessageBoxButtons.OK, MessageBoxIcon.Information)
								Exit Sub
							Else
								If Me.MessageBoxShow("Warning: " & vbCrLf &
								objDeleteResults.WarningMessage & vbCrLf &
								"Continue ?", "Remove App User Group Record", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then

									Exit Sub
								End If
							End If

						Case Else

							mSysArgs.ShowErr(Me, objDeleteResults)

							Exit Sub
					End Select
				End If
			Next

			'Do Deleting 

			Try

				'Start Caching 
				Me.objObjectEvents.CacheStart()

				blnEnforceDelete = Me.AllowEnforcedDelete And (Not Me.HideDeleted)
				objDeleteResults = Me.BusinessObject.DeleteRecordsByIds(itemIds.ToArray, False, True, blnEnforceDelete)

				If objDeleteResults.Result <> IMethodResult.MethodResultStatus.SUCCESS Then
					Me.objObjectEvents.CacheDrop()
					mSysArgs.ShowErr(Me, objDeleteResults)
				Else
					' ACT_DEL goes through the same ObjectEvents instance that
					' objObjectEvents_evtObjectChanged handles, where the rows are removed from
					' the grid by ID.
					mSysArgs.ObjectEvents.ObjectChanged(Me.BusinessObject.GetType.Name, IObjectEvents.zalbeRexAction.ACT_DEL, itemIds)
					System.Threading.Thread.Sleep(1000)
					Me.objObjectEvents.CacheCommit()
					' With deleted records hidden, the DeletedDate filter value moves to the
					' current server date.
					If (Me.UsesDeletedDate And Me.HideDeleted) Then
						Me.DeletedDate = mSysArgs.GetServerDate
					End If
				End If

			Catch ex As Exception
				Me.objObjectEvents.CacheDrop()
				mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & System.Reflection.MethodBase.GetCurrentMethod().Name, ex)

			End Try
		End If

	End Sub

	''' <summary>
	''' New grid rows get their initial values from the business object. When a parent key column is
	''' configured, it is set to -1.
	''' </summary>
	Private Sub AppUserGroupListControl_InitNewRow(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.InitNewRowEventArgs) Handles Me.InitNewRow
		Try
			Dim dr As DataRow = DirectCast(sender, DevExpress.XtraGrid.Views.Base.ColumnView).GetDataRow(e.RowHandle)

			'Init the data row with values from the top form 
			Me.BusinessObject.InitDataRow(dr)

			'Assign parent key column 
			If Len(Me.ParentKeyColumnName) > 0 Then
				dr.Item(Me.ParentKeyColumnName) = -1
			End If
		Catch ex As Exception
			mSysArgs.ShowErr(Me, ex)
		End Try
	End Sub


	''' <summary>
	''' The row is loaded into the business object, and business rules are run. Uniqueness is tested
	''' against the grid's own data source with FetchListTestUnique instead of the database, so
	''' unsaved rows in the grid also count. Each error's business field name is mapped to a grid
	''' column. Visible columns get a cell warning. Hidden or missing columns have their messages
	''' joined into the row error text. For example, if the "ID" column is hidden, "Record already
	''' exists." ends up in ErrorText. HandleGridSave also calls this method directly with a fresh
	''' argument object.
	''' </summary>
	Public Overrides Sub OnValidateGridRow(view As DevExpress.XtraGrid.Views.Grid.GridView, ByVal row As System.Data.DataRow, ByVal e As DevExpress.XtraGrid.Views.Base.ValidateRowEventArgs)
		Dim objResult As IMethodResult
		Dim colResults As List(Of IValidateRecordResult)

		Try

			'Make sure uniquness checking is off 
			Me.BusinessObject.SkipDbUniquesness = True

			'Reset errors 
			view.ClearColumnErrors()
			row.ClearErrors()

			' Load data row into business class 
			objResult = Me.BusinessObject.OpenDataRow(row)

			If objResult.Result <> IMethodResult.MethodResultStatus.SUCCESS Then
				e.Valid = False
				e.ErrorText = objResult.ErrorMessage
				Exit Sub
			End If

			colResults = Me.BusinessObject.ValidateRecord()

			If Not Me.BusinessObject.FetchListTestUnique(GridDatasource, row) Then
				colResults.Add(New Torvovia.Core.ValidateRecordResult("AppUserGroupId", "Record already exists."))
			End If

			If colResults.Count > 0 Then
				e.Valid = False

				Dim fieldName As String
				Dim strAllErrors As String = ""

				For Each result As Torvovia.Core.ValidateRecordResult In colResults

					fieldName = Me.BusinessObject.GetDataRowMapFieldName(result.FieldName)

					If Not view.Columns(fieldName) Is Nothing Then

						If view.Columns(fieldName).VisibleIndex < 0 Then
							'Add it into the error message as the user would not see it
							strAllErrors &= result.ErrorMessage & vbCrLf
						Else
							view.SetColumnError(view.Columns(fieldName), result.ErrorMessage, DevExpress.XtraEditors.DXErrorProvider.ErrorType.Warning)
						End If
					Else
						'Field doesn't exist in the gird display so need to show this one 
						strAllErrors &= result.ErrorMessage & vbCrLf
					End If
				Next
				e.ErrorText = strAllErrors
				row.RowError = strAllErrors

			Else

				e.ErrorText = ""
				e.Valid = True
			End If

		Catch ex As Exception
			e.Valid = False
			mSysArgs.ShowErr(Me, ex)
		End Try

	End Sub


	''' <summary>
	''' GridUpdateInProgress makes RefreshData and the object-change handler stand aside until the
	''' Finally clears it on every path. Only DataTable or DataView sources can be saved, and an
	''' empty table returns True before any caching starts. Added and Modified rows are each opened,
	''' revalidated and saved in order. Deleted and unchanged rows are skipped. The first failure
	''' drops cached events and returns False. Rows saved earlier in the loop have already been
	''' accepted.
	''' </summary>
	Public Overrides Function HandleGridSave() As Boolean

		Dim objResult As IMethodResult
		Dim datasource As DataTable = Nothing

		Try
			Me.GridUpdateInProgress = True
			Select Case Me.Grid.DataSource.GetType.Name
				Case = "DataTable"
					datasource = DirectCast(Me.Grid.DataSource, DataTable)
				Case "DataView"
					datasource = DirectCast(Me.Grid.DataSource, DataView).Table
				Case Else
					mSysArgs.ShowErr(Me, "Grid Datasource is not able to be saved! (non Datatable)")
					Return False

			End Select

			If datasource Is Nothing OrElse datasource.Rows.Count = 0 Then Return True

			objObjectEvents.CacheStart()

			For Each row As DataRow In datasource.Rows
				Select Case row.RowState
					Case DataRowState.Added, DataRowState.Modified
						'Load current data row 
						objResult = Me.BusinessObject.OpenDataRow(row)

						If objResult.Result <> IMethodResult.MethodResultStatus.SUCCESS Then
							Me.objObjectEvents.CacheDrop()
							mSysArgs.ShowErr(Me, objResult)
							Return False
						End If

						'Validation turned on in case we have changes not yet picked up 
						Dim valArgs As New DevExpress.XtraGrid.Views.Base.ValidateRowEventArgs(0, row)
						Me.OnValidateGridRow(Me.gvList, row, valArgs)

						If valArgs.Valid = False Then
							Me.objObjectEvents.CacheDrop()
							If Len(valArgs.ErrorText) > 0 Then mSysArgs.ShowErr(Me, valArgs.ErrorText)

							Return False
						End If

						objResult = Me.BusinessObject.SaveRecord()

						Select Case objResult.Result
							Case Torvovia.Interfaces.IMethodResult.MethodResultStatus.SUCCESS
								'Re-set the keys and Concur Time Stamp (inmemory) - so that another update will work 

								If Not row.Item(0).Equals(Me.BusinessObject.ID) Then row.Item(0) = Me.BusinessObject.ID
								If Not row.Item("Concur Time Stamp").Equals(Me.BusinessObject.ConcurTimeStamp) Then row.Item("Concur Time Stamp") = Me.BusinessObject.ConcurTimeStamp

								row.AcceptChanges()

							Case Else
								Me.objObjectEvents.CacheDrop()
								mSysArgs.ShowErr(Me, objResult)
								Return False
						End Select

				End Select

			Next row

			datasource.AcceptChanges()

			objObjectEvents.CacheObjectTypeCommit()

			Return True
		Catch ex As Exception
			Me.objObjectEvents.CacheDrop()
			mSysArgs.ShowErr(Me, ex)
		Finally
			Me.GridUpdateInProgress = False
		End Try
		' Reached only after an exception has been caught and shown.
		Return False
	End Function

	''' <summary>
	''' Column setup runs only without a custom layout. It hides column 0 and the time stamp, shows
	''' "Deleted Date" only when deleted records are shown, and enables editing on visible columns
	''' of an editable grid. If focus sits on a hidden column, it moves to the first visible
	''' focusable one. Then it sizes the columns and loads any saved layout. EndUpdate in Finally
	''' keeps it paired with BeginUpdate even when a step throws.
	''' </summary>
	Private Sub AppUserGroupListControl_AfterRefreshData(ByVal sender As Object) Handles Me.AfterRefreshData
		'Only add if grid view is loaded 
		If Not Me.GridView Is Nothing Then
			If Not Me.CustomLayoutLoaded Then
				With Me.GridView
					Try
						.BeginUpdate()
						If .Columns.Count > 0 Then

							.Columns(0).Visible = False

							'Remove the TimeStamp Field 
							.Columns("Concur Time Stamp").Visible = False

							.Columns("Deleted Date").Visible = (Not Me.HideDeleted)

							Dim gridCol As DevExpress.XtraGrid.Columns.GridColumn
							Dim fieldName As String

							If Me.GridEditable Then
								For Each gridCol In .Columns
									If gridCol.Visible Then
										fieldName = gridCol.FieldName
										gridCol.OptionsColumn.AllowEdit = True
									End If
								Next gridCol
							End If

							Dim strParentKeyColumnName As String = ParentKeyColumnName

							Me.VisibleColumnIndexesReset()

							' Set the focused column to the next column with a VisibleIndex >= 0
							If Not .FocusedColumn Is Nothing AndAlso
								.FocusedColumn.VisibleIndex < 0 Then

								Dim optionsColumn As DevExpress.XtraGrid.Columns.GridColumn
								For Each optionsColumn In .VisibleColumns
									If optionsColumn.OptionsColumn.AllowFocus Then
										.FocusedColumn = optionsColumn
										Exit For
									End If
								Next
							End If

							' Alignment for column data 
							UIHelper.XtraGridViewSetAllGridColumnAlignsByDataType(Me.GridView)

							.OptionsView.ColumnAutoWidth = False
							.BestFitColumns()

							Me.LoadGridLayout(mSysArgs)

						End If

					Catch ex As Exception
						mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & System.Reflection.MethodBase.GetCurrentMethod().Name, ex)

					Finally
						.EndUpdate()
					End Try
				End With
			End If
		End If
	End Sub

	''' <summary>
	''' Only "AppUserGroup" notifications are handled, and not while disposed or during a grid save.
	''' Inserts and renames reload changed data only when the grid is not editable. Row updates
	''' always check for changes.
	''' </summary>
	Private Sub objObjectEvents_evtObjectChanged(ByVal ObjectType As String, ByVal Action As Torvovia.Interfaces.IObjectEvents.zalbeRexAction, ByVal Values As [Object]) Handles objObjectEvents.evtObjectChanged
		Try
			If Me.IsDisposed Then Exit Sub

			'If currently updating the grid then this code does not apply 
			If Me.GridUpdateInProgress Then Exit Sub

			Select Case ObjectType
				Case "AppUserGroup"
					Select Case Action
						Case IObjectEvents.zalbeRexAction.ACT_INS, IObjectEvents.zalbeRexAction.ACT_RENAME
							'Exit Sub if the grid is editable 
							If Me.GridEditable Then Exit Sub

							Me.CheckForChangesAndRefreshData(Values, "")

						Case IObjectEvents.zalbeRexAction.ACT_DEL
							With gvList
								' After the deleted rows are removed, the old focused handle is
								' clamped to the last row. For example, with focus on handle 9 in
								' 10 rows and 2 deleted, RowCount is 8 and row 7 is selected.
								Dim blnFocused As Integer = .FocusedRowHandle
								Me.BaseRowRemoveById(Values, "")
								If blnFocused > .RowCount - 1 Then
									blnFocused = .RowCount - 1
								End If
								.SelectRow(blnFocused)
							End With

						Case IObjectEvents.zalbeRexAction.ACT_ROWUPDATE

							Me.CheckForChangesAndRefreshData()

					End Select

			End Select

		Catch ex As Exception
			mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & System.Reflection.MethodBase.GetCurrentMethod().Name, ex)

		End Try
	End Sub

	Private Sub objObjectEvents_evtSendMessage(ByVal MessageId As Long, ByVal Message As [Object]) Handles objObjectEvents.evtSendMessage

	End Sub

	Private Function GetReportCriteria() As String
		Return ""
	End Function

	''' <summary>
	''' Columns.Count includes hidden columns. For example, 6 columns with 2 hidden still give
	''' Landscape.
	''' </summary>
	Public Overrides Sub PrintGrid(ByVal previewFirst As Boolean)
		Dim printArgs As New BeforeGridPrintEventArguments

		Try

			With printArgs

				.Title = "App User Group List"


				.SubTitle = ""
				.Criteria = Me.GetReportCriteria
				.UserName = mSysArgs.AppUserName
				.FooterText = ""

				' Set to landscape when have more than 4 columns 
				.Landscape = (Me.GridView.Columns.Count > 4)
			End With

			'Send the Print Operation with the print setup 
			Me.BasePrintGrid(previewFirst, printArgs)

		Catch ex As Exception
			mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & System.Reflection.MethodBase.GetCurrentMethod().Name, ex)

		End Try

	End Sub

	''' <summary>
	''' Accepts one ID or a list of IDs, and each is converted with CInt before reactivation.
	''' </summary>
	Private Sub AppUserGroupListControl_ReactivateDeleted(ByVal value As Object) Handles Me.ReactivateDeleted
		Try
			Dim objAppUserGroup As Torvovia.Core.AppUserGroup = Me.BusinessObject

			If TypeOf value Is System.Collections.IList Then
				For Each dataItemId As Object In DirectCast(value, List(Of Object))
					objAppUserGroup.ReActivateRecord(CInt(dataItemId))
				Next
			Else
				objAppUserGroup.ReActivateRecord(CInt(value))
			End If
		Catch ex As Exception
			mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & System.Reflection.MethodBase.GetCurrentMethod.Name, ex)

		End Try
	End Sub

	''' <summary>
	''' Refreshes only while AutoRefreshOnFilterChanged is on, the same flag LoadListControls saves
	''' and restores.
	''' </summary>
	Private Sub AppUserGroupListControl_DeletedDateChanged(ByVal value As Date) Handles Me.DeletedDateChanged
		Try
			If Me.AutoRefreshOnFilterChanged Then
				Me.RefreshData()
			End If
		Catch ex As Exception
			mSysArgs.ShowErr(Me, ex)
		End Try
	End Sub

	''' <summary>
	''' The button is disabled during the sync so it cannot be clicked again meanwhile, and Finally
	''' re-enables it even when the sync throws.
	''' </summary>
	Private Sub BtnLDAPSync_Click(sender As Object, e As EventArgs) Handles BtnLDAPSync.Click

		Dim syncButton As DevExpress.XtraEditors.SimpleButton = DirectCast(sender, DevExpress.XtraEditors.SimpleButton)
		Try
			syncButton.Enabled = False
			SyncUsers()

		Catch ex As Exception
			mSysArgs.ShowErr(Me, ex)

		Finally
			syncButton.Enabled = True
		End Try

	End Sub

	''' <summary>
	''' The text returned by the LDAP sync is shown to the user, then the grid is reloaded.
	''' </summary>
	Private Sub SyncUsers()
		Dim strResult As String
		strResult = mSysArgs.CoreApp.SyncLDAP(False)
		MessageBoxShowInfo(strResult, "")
		Me.RefreshData()
	End Sub

End Class
