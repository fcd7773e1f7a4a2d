' Shows LayoutRegistry records in a grid, filtered by an app-user dropdown plus optional branch
' and key filters, and handles opening edit forms, deleting, in-grid validation, saving and
' printing. Init stores the business object and calls InitCommon, which keeps the system
' arguments, sets permissions, loads the dropdown and may refresh at once. On refresh, the
' FetchGridArguments handler turns the current filters into equality conditions, and the
' AfterRefreshData handler hides and formats the columns. Validation and saving reuse the one
' BusinessObject, loading each grid row into it in turn. The GridUpdateInProgress flag stops
' refreshes and change-event handling while a save writes back into the rows, and object-change
' events from elsewhere keep the grid and dropdown current.
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Views.Base

Public Class LayoutRegistryListControl ' MUST inherit from BaseListControl for generated code to work

	''' <summary>
	''' Call this method from the parent for initialising a LayoutRegistry object
	''' </summary>
	''' <param name="businessObject">A LayoutRegistry that contains any primary keys etc</param>
	''' <remarks>This method should call InitCommon</remarks>
	Public Overloads Sub Init(businessObject As Torvovia.Core.LayoutRegistry)
		' Both checks run before anything is stored, so a rejected call leaves the control's
		' DataObject unchanged.
		If businessObject Is Nothing Then Throw New ArgumentNullException("businessObject")
		If businessObject.SysArgs Is Nothing Then Throw New NullReferenceException("SysArgs property of business object is not set")
		' Setting BusinessObject first means InitCommon keeps this instance instead of creating an
		' empty one, and the setter also rebuilds the row map.
		Me.BusinessObject = businessObject
		InitCommon(businessObject.SysArgs)
	End Sub

	''' <summary>
	''' Order matters: mSysArgs must be set before LoadListControls, because the dropdown loader
	''' reads it, and the business object must exist before RefreshData fetches anything.
	''' </summary>
	Protected Overrides Sub InitCommon(sysArgs As Torvovia.Interfaces.ISystemArguments)

		mSysArgs = sysArgs
		If BusinessObject Is Nothing Then
			BusinessObject = New Core.LayoutRegistry(sysArgs)
		End If

		' Used with HideDeleted in DeleteRecordShow to decide whether deletes are offered as
		' permanent.
		AllowEnforcedDelete = sysArgs.CoreApp.CurrentAppUser.IsTorvoviaUser

		' The add button is only ever hidden here, never shown again, so non-super-admin users
		' cannot add rows from this list.
		If Not mSysArgs.IsSuperAdminUser Then Me.ShowAddButton = False

		LoadListControls()

		' With auto loading off, the grid stays empty until the parent calls RefreshData.
		If Me.EnableAutoDataLoading Then Me.RefreshData()
	End Sub

	''' <summary>
	''' The branch name to filter on.
	''' </summary>
	Public Property LayoutBranchFilter As String

	''' <summary>
	''' The registry key to filter on.
	''' </summary>
	Public Property LayoutKeyFilter As String
	
	'''<summary>
	'''A typed LayoutRegistry found in DataObject
	'''</summary>
	<System.ComponentModel.Browsable(False)>
	<System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
	Public Property BusinessObject As Torvovia.Core.LayoutRegistry
		Get
			' Reads through DataObject, so if DataObject holds some other type this returns
			' Nothing rather than throwing.
			Return TryCast(Me.DataObject, Torvovia.Core.LayoutRegistry)
		End Get
		Set(value As Torvovia.Core.LayoutRegistry)
			Me.DataObject = value
			If value IsNot Nothing Then
				With value
					' The map is reset before the pairs are added, so assigning again does not
					' pile up entries; it links business fields to grid column captions, which
					' OnValidateGridRow uses to find the column to flag.
					.DataRowMapReset()
					.DataRowMapAdd("LayoutRegistryID", "ID")
					.DataRowMapAdd("ConcurTimeStamp", "Concur Time Stamp")
				End With
			End If
		End Set
	End Property


	<System.ComponentModel.Browsable(False)>
	<System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
	Public Property AppUserID As Integer
		Get
			' Nothing for an Integer is 0, so the checks elsewhere that AppUserID is not Nothing
			' mean that a specific user is selected.
			Return CInt(CmbAppUserID.EditValue)
		End Get
		Set(value As Integer)
			CmbAppUserID.EditValue = value
		End Set
	End Property

	Private mAppUser As Core.AppUser
	''' <summary>
	''' Keeps one AppUser object in step with the dropdown, so repeated reads only reopen the record
	''' when the selection changes.
	''' </summary>
	Public ReadOnly Property AppUser As Core.AppUser
		Get

			' The first read creates a blank new record rather than opening one.
			If mAppUser Is Nothing Then
				mAppUser = New Core.AppUser(mSysArgs)
				mAppUser.AddNew()
			End If
			With mAppUser

				' Reloads only when the cached ID differs from the dropdown: cached ID 5 with
				' dropdown 7 opens record 7, and dropdown 0 resets it to a blank new record.
				If CInt(.ID) <> AppUserID Then
					If AppUserID = 0 Then
						.AddNew()
					Else
						Dim result = .OpenRecord(AppUserID)
						If result.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK Then
							' The cache is cleared before throwing, so the next read starts again
							' from a fresh object instead of a half-opened one.
							mAppUser = Nothing ' Destroy the object
							Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
						End If
					End If
				End If

			End With

			Return mAppUser

		End Get
	End Property

	Private Sub AppUserIDControlLoad()
		' Fills the user dropdown with an 'all' entry, passing the current DeletedDate value.
		ControlLoadsModule.CmbAppUserIdLoad(mSysArgs, Me.CmbAppUserID, Torvovia.Interfaces.Constants.addItemIndex.AddAll, Me.DeletedDate)
	End Sub

	Public Sub LoadListControls()
		' The current auto-refresh setting is saved and switched off, so filling and clearing the
		' dropdown does not fire a RefreshData from CmbAppUserID_EditValueChanged; it is restored
		' afterwards.
		Dim autoRefresh = Me.AutoRefreshOnFilterChanged
		' Disable the refresh on dropdownchanged event until everything is loaded
		Me.AutoRefreshOnFilterChanged = False
		Me.AppUserIDControlLoad()
		' This becomes 0 for the Integer property, which clears the user selection, so the first
		' fetch has no user condition.
		Me.AppUserID = Nothing
		' Set filters to show first item on start up
		Me.AutoRefreshOnFilterChanged = autoRefresh
	End Sub


	''' <summary>
	''' Setup before calling the Fetch in the base grid
	''' </summary>
	''' <param name="sender"></param>
	''' <param name="gridRefreshArgs"></param>
	Private Sub LayoutRegistryListControl_FetchGridArguments(sender As Object, gridRefreshArgs As GridRefreshArguments) Handles Me.FetchGridArguments
		
		' A new FilterArguments is built for every fetch, so a cleared filter simply leaves its
		' condition out.
		Dim filterArgs As New Torvovia.Core.LayoutRegistry.FilterArguments
		
		With filterArgs

			' Each filter adds an equality condition only when set; for example, user 12 with
			' branch "A" and no key gives AppUserID = 12 and LayoutBranchName = "A" only.
			If Me.AppUserID <> Nothing Then .AppUserID("=") = Me.AppUserID
			If Not String.IsNullOrEmpty(Me.LayoutBranchFilter) Then .LayoutBranchName("=") = Me.LayoutBranchFilter
			If Not String.IsNullOrEmpty(Me.LayoutKeyFilter) Then .LayoutKey("=") = Me.LayoutKeyFilter
			
		End With
		gridRefreshArgs.FilterArgs = filterArgs
		
	End Sub

	''' <summary>
	''' Refreshes the grid control
	''' </summary>
	''' <remarks>
	''' </remarks>
	Public Overrides Sub RefreshData()
		' Don't update if we currently doing a grid update (otherwise we can get recursive loops)
		If GridUpdateInProgress Then Exit Sub

		Try
			' Columns are cleared unless a saved custom layout is loaded, so AfterRefreshData can
			' rebuild and hide them from the fresh data; with a custom layout the saved column
			' setup is kept.
			If GridView IsNot Nothing AndAlso Not Me.CustomLayoutLoaded Then
				GridView.Columns.Clear()
			End If
			MyBase.RefreshData()
		Catch ex As Exception
			' Errors are shown to the user and not rethrown, so callers of RefreshData never see
			' them.
			mSysArgs.ShowErr(Me, ex)
		End Try
	End Sub


	''' <summary>
	''' Returns False when any row fails to open, validate or save.
	''' </summary>
	Public Function SaveChanges() As Boolean
		' Goes through the grid saving and validating the rows
		Return HandleGridSave()
	End Function
	''' <summary>
	''' Allows modification of a particular record to be initiated from a a list of records 
	''' To include the concept of a start and end date, for example End Dating a record
	''' </summary>
	''' <param name="sender"></param>
	''' <param name="e"></param>
	Public Overrides Sub EditRecordShow(sender As System.Object, e As EditRecordShowArguments)
		Dim editForm As LayoutRegistryEdit
		' keyId stays 0 for a new record and is passed to OpenForm as such.
		Dim keyId As Integer = Nothing
		Try

			Dim defaultValueList As New List(Of DefaultValue)


			With defaultValueList
				' The selected user is passed as a default, so a new record opens set to that
				' user, or to 0 when none is selected.
				.Add(New DefaultValue("AppUserID", Me.AppUserID))
			End With

			If e.KeyValues Is Nothing Then
				editForm = New LayoutRegistryEdit(mSysArgs) ' Handle the new (+ button pressed)  scenario by declaring the form object
				editForm.SourceGridView = Me.GridView
				editForm.OpenForm(keyId, defaultValueList)
				editForm.UIHasErrors()

			Else

				' A multi-row selection arrives as a list and only its first key is used, so
				' selecting keys 4 and 9 opens record 4.
				If TypeOf e.KeyValues Is IList Then
					keyId = CInt(CType(e.KeyValues, IList)(0))
				Else
					keyId = CInt(e.KeyValues)
				End If

				' Cycle thru all open LayoutRegistryEdit forms
				For Each f As Form In System.Windows.Forms.Application.OpenForms

					' If for same ID then make it active

					If f.Name = "LayoutRegistryEdit" AndAlso Not f.IsDisposed Then
						editForm = CType(f, LayoutRegistryEdit)
						If CInt(editForm.Id) = keyId Then
							With editForm
								' Pointing SourceGridView at this grid ties the reused form to
								' this list, even if another list opened it.
								.SourceGridView = Me.GridView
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

				' No open form matched this key, so a new form is opened for it.
				editForm = New LayoutRegistryEdit(mSysArgs)
				editForm.SourceGridView = Me.GridView
				editForm.OpenForm(keyId, defaultValueList)
			End If

		Catch ex As Exception
			mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)
			Exit Sub
		End Try
	End Sub

	''' <summary>
	''' Deletes the selected records after confirmation
	''' </summary>
	''' <param name="sender"></param>
	''' <param name="e"></param>
	Public Overrides Sub DeleteRecordShow(sender As System.Object, e As DeleteRecordShowArguments)
		Dim result As Interfaces.IMethodResult
		Dim vals As List(Of Object)

		Dim detailText As String = "Delete Layout Registry Record"
		' An empty list selection stops here, and a single key is wrapped in a one-item list so
		' the rest handles both cases the same way.
		If TypeOf e.KeyValues Is IList Then
			vals = CType(e.KeyValues, List(Of Object))
			If vals.Count = 0 Then
				MessageBoxShow("No records have been selected", "Delete Layout Registry record(s)", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
				Exit Sub
			End If
		Else
			vals = New List(Of Object)
			vals.Add(e.KeyValues)
		End If

		Dim optionalToDelete As String = ""
		' The PERMANENTLY wording appears only when enforced delete is allowed and deleted rows
		' are not hidden, the same condition passed as the last argument to DeleteRecordsByIds.
		If AllowEnforcedDelete Then
			If Not HideDeleted Then
				optionalToDelete = "Do you want to PERMANENTLY "
			End If
		End If

		' The default button is No, so pressing Enter cancels.
		If MessageBoxShow(optionalToDelete & "Delete the " & vals.Count.ToString & " selected Layout Registry record(s)?", "Delete Layout Registry Records", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button2) = Windows.Forms.DialogResult.No Then
			Exit Sub
		End If

		' Every key is checked with DeleteRecordOK before anything is deleted, so one blocking
		' result cancels the whole batch, and keys that no longer exist are skipped.
		For Each singleValue In vals
			If BusinessObject.RecordExists(singleValue) Then
				result = BusinessObject.DeleteRecordOK(singleValue)
				Select Case result.Result
					Case Interfaces.IMethodResult.MethodResultStatus.OK
					' A ValidationWarning that carries an error message blocks the delete; one
					' with only a warning message asks the user, and No cancels the whole delete.
					Case Interfaces.IMethodResult.MethodResultStatus.ValidationWarning
						If Len(result.ErrorMessage) > 0 Then
							MessageBoxShow(result.ErrorMessage, detailText, MessageBoxButtons.OK, MessageBoxIcon.Information)
							Exit Sub
						Else
							If MessageBoxShow("Warning: " & vbCrLf & result.WarningMessage & vbCrLf & "Continue ?", "Remove Layout Registry Record", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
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
			' CacheStart brackets the delete and the change notice; each failure path calls
			' CacheDrop and only the success path reaches CacheCommit.
			objObjectEvents.CacheStart()

			result = Me.BusinessObject.DeleteRecordsByIds(vals.ToArray, False, True, AllowEnforcedDelete And Not HideDeleted)

			If result.Result <> Interfaces.IMethodResult.MethodResultStatus.OK Then
				objObjectEvents.CacheDrop()
				mSysArgs.ShowErr(Me, result)
				Exit Sub
			End If
			' Broadcasts a Delete action with the deleted keys, so listening controls can remove
			' those rows.
			mSysArgs.ObjectEvents.ObjectChanged(Me.BusinessObject.GetType.Name, Torvovia.Interfaces.IObjectEvents.zalbeRexAction.Delete, vals)

			Threading.Thread.Sleep(1000)

			objObjectEvents.CacheCommit()
			' When deleted rows are hidden by date, DeletedDate moves to the server's current
			' date.
			If UsesDeletedDate And HideDeleted Then
				DeletedDate = mSysArgs.GetServerDate
			End If

		Catch ex As Exception
			objObjectEvents.CacheDrop()
			mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)
			Exit Sub
		End Try

	End Sub

	Private Sub LayoutRegistryListControl_InitNewRow(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.InitNewRowEventArgs) Handles Me.InitNewRow
		Try

			' InitDataRow fills the row's defaults first, so the parent key and user set below
			' override anything it put in those columns.
			Dim dr = CType(sender, ColumnView).GetDataRow(e.RowHandle)
			Me.BusinessObject.InitDataRow(dr)

			' When the list is bound under a parent record, the new row's parent key column is set
			' to -1.
			If Len(Me.ParentKeyColumnName) > 0 Then dr(Me.ParentKeyColumnName) = -1

			' Set the critical lookup
			If Me.AppUserID <> Nothing Then
				dr("AppUserID") = Me.AppUserID
			End If
		Catch ex As Exception
			mSysArgs.ShowErr(Me, ex)
		End Try
	End Sub

	Public Overrides Sub OnValidateGridRow(view As DevExpress.XtraGrid.Views.Grid.GridView, row As DataRow, e As DevExpress.XtraGrid.Views.Base.ValidateRowEventArgs)

		Dim rowErrors As List(Of Interfaces.IValidateRecordResult)
		Dim errMessage As String
		Dim controlName As String

		Try

			' Skip the uniqueness rule because this should be handled by the dataTable method
			Me.BusinessObject.SkipDbUniquesness = True


			' Earlier errors are cleared first, so a corrected row does not keep old marks.
			view.ClearColumnErrors()
			row.ClearErrors()
			' If the row cannot be loaded into the business object, its message is shown and no
			' further rules run.
			Dim result = Me.BusinessObject.OpenDataRow(row)

			If result.Result <> Interfaces.IMethodResult.MethodResultStatus.OK Then
				e.Valid = False
				e.ErrorText = result.ErrorMessage
				Exit Sub
			End If

			rowErrors = Me.BusinessObject.ValidateRecord()

			' trap dataTAble uniqness failures here.

			If Not Me.BusinessObject.FetchListTestUnique(CType(Me.GridDatasource, DataTable), row) Then
				rowErrors.Add(New Core.ValidateRecordResult("LayoutRegistryID", "Record already exists."))
			End If

			If rowErrors.Count > 0 Then
				e.Valid = False
				errMessage = ""
				For Each vr As Core.ValidateRecordResult In rowErrors
					' Each error is mapped from field to column through the row map; visible
					' columns get an inline warning, while errors whose column is missing or
					' hidden (VisibleIndex below 0) are joined into the row error text, one per
					' line, as for an ID error when the first column has been hidden.
					controlName = Me.BusinessObject.GetDataRowMapFieldName(vr.FieldName)

					If view.Columns.Item(controlName) IsNot Nothing Then
						If view.Columns.Item(controlName).VisibleIndex < 0 Then
							errMessage = errMessage & vr.ErrorMessage & vbNewLine
						Else
							view.SetColumnError(view.Columns(controlName), vr.ErrorMessage, DevExpress.XtraEditors.DXErrorProvider.ErrorType.Warning)
						End If
					Else
						errMessage = errMessage & vr.ErrorMessage & vbNewLine
					End If

				Next
				e.ErrorText = errMessage
				row.RowError = errMessage
			Else
				e.ErrorText = ""
				e.Valid = True
			End If

		Catch ex As Exception
			' An exception marks the row invalid, so HandleGridSave stops instead of saving it.
			e.Valid = False
			mSysArgs.ShowErr(Me, ex)
		End Try
	End Sub

	''' <summary>
	''' Saves the added and modified grid rows
	''' </summary>
	''' <remarks>
	''' </remarks>
	Public Overrides Function HandleGridSave() As Boolean

		Dim result As Interfaces.IMethodResult
		Dim dt As DataTable = Nothing

		Try
			' The flag makes RefreshData and the change-event handler return early until Finally
			' clears it, so writing IDs back into rows cannot start a reload halfway through a
			' save.
			GridUpdateInProgress = True
			' Matches on the exact type name, so only a plain DataTable or a DataView over one can
			' be saved; any subclass goes to the error branch.
			Select Case Me.Grid.DataSource.GetType.Name
				Case "DataTable"
					dt = CType(Me.Grid.DataSource, DataTable)
				Case "DataView"
					dt = CType(Me.Grid.DataSource, DataView).Table
				Case Else
					mSysArgs.ShowErr(Me, "Grid Datasource is not able to be saved! (non Datatable)")
					Return False
			End Select

			' An empty table counts as a successful save.
			If dt Is Nothing OrElse dt.Rows.Count = 0 Then Return True

			objObjectEvents.CacheStart()

			For Each dr As DataRow In dt.Rows
				' Only added and modified rows are saved; unchanged and deleted rows are skipped.
				Select Case dr.RowState

					Case DataRowState.Added, DataRowState.Modified
					Case Else
						Continue For
				End Select
				' Each row is loaded into the shared business object, checked with the same rules
				' used while editing, and then saved with SaveRecord.
				result = Me.BusinessObject.OpenDataRow(dr)
				If result.Result <> Interfaces.IMethodResult.MethodResultStatus.OK Then
					objObjectEvents.CacheDrop()
					mSysArgs.ShowErr(Me, result)
					Return False
				End If
				Dim valid As New DevExpress.XtraGrid.Views.Base.ValidateRowEventArgs(0, dr)
				Me.OnValidateGridRow(Me.gvList, dr, valid)

				' The first failing row stops the loop; rows saved before it have already had
				' AcceptChanges, so a retry only saves the rest.
				If Not valid.Valid Then
					objObjectEvents.CacheDrop()
					If Len(valid.ErrorText) > 0 Then mSysArgs.ShowErr(Me, valid.ErrorText)
					Return False
				End If

				' Read back
				result = Me.BusinessObject.SaveRecord
				Select Case result.Result
					Case Interfaces.IMethodResult.MethodResultStatus.OK
						' The first column is taken as the ID; the stored ID and concurrency stamp
						' are written back so the grid row matches the saved record.
						If Not dr(0).Equals(Me.BusinessObject.ID) Then dr(0) = Me.BusinessObject.ID
						If Not dr("Concur Time Stamp").Equals(Me.BusinessObject.ConcurTimeStamp) Then dr("Concur Time Stamp") = Me.BusinessObject.ConcurTimeStamp
						dr.AcceptChanges()
					Case Else
						objObjectEvents.CacheDrop()
						mSysArgs.ShowErr(Me, result)
						Return False
				End Select
			Next

			dt.AcceptChanges()
			objObjectEvents.CacheObjectTypeCommit()
			Return True

		Catch ex As Exception
			objObjectEvents.CacheDrop()
			mSysArgs.ShowErr(Me, ex)
		Finally
			GridUpdateInProgress = False
		End Try
		' Reached only after an exception, since every other path returns inside the Try.
		Return False
	End Function

	Private Sub LayoutRegistryListControl_AfterRefreshData(sender As Object) Handles Me.AfterRefreshData
		' Format displayed items
		If GridView IsNot Nothing AndAlso Not Me.CustomLayoutLoaded Then
			Try
				With GridView
					.BeginUpdate()
					Dim hiddenColumnFields As New List(Of String)

					' Runs only when the fetch produced columns.
					If .Columns.Count > 0 Then
						' first column should be [ID]
						hiddenColumnFields.Add(.Columns(0).FieldName)
						hiddenColumnFields.Add("AppUserId")
						If AppUserID <> Nothing Then hiddenColumnFields.Add("App User")
						hiddenColumnFields.Add("AppUserId")
						hiddenColumnFields.Add("Concur Time Stamp")
						hiddenColumnFields.Add("LastUpdatedByAppUserID")
						hiddenColumnFields.Add("Branch")
						hiddenColumnFields.Add("Key")

						For Each s In hiddenColumnFields
							UIHelper.DevExpressGrid.HideGridColumn(GridView, s)
						Next

						' In an editable grid, every visible column is made editable.
						If GridEditable Then
							For Each col As GridColumn In .Columns
								If col.Visible Then
									Dim colname As String = col.FieldName
									col.OptionsColumn.AllowEdit = True
								End If
								col = Nothing
							Next

						End If

						' When the list sits under an AppUser parent, both user columns are
						' hidden.
						Select Case Me.ParentKeyColumnName
							Case "AppUserID"
								.Columns("AppUserId").Visible = False
								.Columns("App User").Visible = False
						End Select
						Me.VisibleColumnIndexesReset()
						' If hiding left the focused column invisible, focus moves to the first
						' visible column that accepts focus.
						If .FocusedColumn IsNot Nothing AndAlso .FocusedColumn.VisibleIndex < 0 Then
							For Each col As GridColumn In .VisibleColumns
								If col.OptionsColumn.AllowFocus Then
									.FocusedColumn = col
									Exit For
								End If
							Next
						End If

						UIHelper.DevExpressGrid.FormatColumnAsDateTime(GridView, "Updated On")
						UIHelper.XtraGridViewSetAllGridColumnAlignsByDataType(GridView)
						' Auto width is turned off so BestFitColumns can size each column to its
						' content.
						.OptionsView.ColumnAutoWidth = False
						.BestFitColumns()

						' Load the layout AFTER the set visibility False (above)
						Me.LoadGridLayout(mSysArgs)
					End If
				End With

			Catch ex As Exception
				mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)
			Finally
				' EndUpdate is in Finally, so it pairs with BeginUpdate even after an error.
				GridView.EndUpdate()
			End Try
		End If

	End Sub

	'  Handles onBusinessObjectChanged
	Private Overloads Sub objObjectEvents_evtObjectChanged(ByVal ObjectType As String, ByVal Action As Torvovia.Interfaces.IObjectEvents.zalbeRexAction, ByVal Values As Object) Handles objObjectEvents.evtObjectChanged
		' Events can arrive after disposal or during a save; both cases are ignored.
		If IsDisposed Then Exit Sub

		Try
			If GridUpdateInProgress Then Exit Sub

			' Events raised on another thread are passed to the UI thread by calling this same
			' handler again through Invoke.
			If Me.InvokeRequired Then
				Me.Invoke(Sub() Me.objObjectEvents_evtObjectChanged(ObjectType, Action, Values))
				Exit Sub
			End If
			Select Case ObjectType
				Case "LayoutRegistry"
					Select Case Action
						Case Torvovia.Interfaces.IObjectEvents.zalbeRexAction.Insert, Torvovia.Interfaces.IObjectEvents.zalbeRexAction.Update
							' Instead of just refreshing the AP mini, I see no reason not to
							' reflect this in the grid as well unless there are changes in the grid
							If Me.GridEditable Then
								Exit Sub
							End If
							CheckForChangesAndRefreshData(Values, "")
						Case Torvovia.Interfaces.IObjectEvents.zalbeRexAction.Delete
							With gvList
								' After the rows are removed, the same row handle is selected,
								' clamped to the last row: with focus on row 9 and two rows
								' removed from ten, eight remain, so row 7 is selected.
								Dim hRow = .FocusedRowHandle
								BaseRowRemoveById(Values, "")
								If hRow > .RowCount - 1 Then hRow = .RowCount - 1
								.SelectRow(hRow)
							End With
						Case Torvovia.Interfaces.IObjectEvents.zalbeRexAction.RefreshList
							CheckForChangesAndRefreshData()
					End Select

				' AppUser changes reload only the user dropdown, not the grid.
				Case "AppUser"
					' Only row ones get reloaded
					Me.AppUserIDControlLoad()
			End Select


		Catch ex As Exception
			mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)
		End Try
	End Sub
	Private Sub objObjectEvents_evtSendMessage(ByVal MessageId As Long, ByVal Message As Object) Handles objObjectEvents.evtSendMessage
		' Messages are received but not acted on.
		If Me.IsDisposed Then Exit Sub
	End Sub

#Region " Reporting "
	''' <summary>
	''' Set criteria description for report
	''' </summary>
	''' <returns></returns>
	''' <remarks></remarks>
	Private Function GetReportCriteria() As String
		Dim s As String
		s = ""
		' Only the user filter appears in the printed criteria; the branch and key filters are not
		' included.
		s = s & "App User=" & Trim(Me.CmbAppUserID.Text) & ";   "
		Return s
	End Function

	''' <summary>
	''' Show the print preview of the Grid's datasource
	''' </summary>
	''' <param name="previewFirst"></param>
	Public Overrides Sub PrintGrid(previewFirst As Boolean)

		Dim printArguments As New BeforeGridPrintEventArguments

		Try

			printArguments.Title = "Layout Registry List"
			printArguments.SubTitle = ""
			printArguments.Criteria = GetReportCriteria()
			printArguments.UserName = mSysArgs.AppUserName
			printArguments.FooterText = ""

			' Landscape is chosen when there are more than four columns, counting hidden ones.
			printArguments.Landscape = Me.GridView.Columns.Count > 4

			MyBase.BasePrintGrid(previewFirst, printArguments)

		Catch ex As Exception
			mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)
		End Try

	End Sub
#End Region

	Private Sub LayoutRegistryListControl_ReactivateDeleted(value As Object) Handles Me.ReactivateDeleted
		Try
			Dim controlBusinessObject = Me.BusinessObject
			If TypeOf value Is IList Then

				For Each v In CType(value, List(Of Object))
				Next

			End If

		Catch ex As Exception
			mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)
		End Try

	End Sub

	Private Sub LayoutRegistryListControl_DeletedDateChanged(value As Date) Handles Me.DeletedDateChanged

		Try
			' Refreshes only when auto refresh is on, which LoadListControls switches off while it
			' fills the dropdown.
			If Me.AutoRefreshOnFilterChanged Then
				Me.RefreshData()
			End If

		Catch ex As Exception
			mSysArgs.ShowErr(Me, ex)
		End Try

	End Sub

	Private Sub CmbAppUserID_EditValueChanged(sender As Object, e As EventArgs) Handles CmbAppUserID.EditValueChanged

		Try
			' Same guard, so changing the dropdown while LoadListControls runs does not fetch.
			If Me.AutoRefreshOnFilterChanged Then
				Me.RefreshData()
			End If

		Catch ex As Exception
			mSysArgs.ShowErr(Me, ex)
		End Try
	End Sub

End Class
