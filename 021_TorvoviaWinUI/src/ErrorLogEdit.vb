' Edits one ErrorLog record in a form. OpenRecord loads the business object, with id 0 meaning a
' new record, and SetUIData copies its fields into the controls. Each control edit marks the form
' dirty, and leaving any control revalidates the whole record through UIHasErrors. SaveRecord
' validates, re-reads an existing record by OldId, overlays the UI values with GetUIData, and
' saves only when the object reports changes; on a concurrency conflict it offers to reopen the
' record. Base-form button and record events route into these methods, and shared object events
' close the form when its record is removed elsewhere.
Imports System.ComponentModel
Imports Torvovia.Interfaces
Imports Torvovia.WinUI.ControlDataBinding
Imports Torvovia.Core

Partial Public Class ErrorLogEdit
	Inherits Torvovia.WinUI.BaseForms.BaseEditForm

#Region "Controls Events"
	''' <summary>
	''' Starts a blank record through AddNew, which does nothing if CanIMoveOn refuses or
	''' OpenRecord(0) fails.
	''' </summary>
	Private Sub ErrorLogEdit_AddButtonClicked(ByRef cancel As Boolean) _
		Handles MyBase.AddButtonClicked
		
		Me.AddNew()

	End Sub

	''' <summary>
	''' The form closes only when SaveRecord returns True and SaveClosesForm is set; a failed save
	''' keeps it open so the user can correct the input.
	''' </summary>
	Private Sub ErrorLogEdit_SaveButtonClicked(ByRef cancel As Boolean) _
		Handles MyBase.SaveButtonClicked

		Try
			If Me.SaveRecord = False Then Return
			If Me.SaveClosesForm Then Me.Close()
		Catch ex As Exception
			Me.mSysArgs.ShowErr(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
		End Try

	End Sub

	Private Sub ErrorLogEdit_CancelButtonClicked(ByRef cancel As Boolean) _
		Handles MyBase.CancelButtonClicked
		
		Try
			Me.Close()
		Catch ex As Exception
			Me.mSysArgs.ShowErr(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
		End Try

	End Sub

	''' <summary>
	''' Reports failure back to the base form by setting cancel to the negation of OpenRecord's
	''' result, so a record that cannot be opened cancels the request.
	''' </summary>
	Private Sub ErrorLogEdit_DoOpenRecord(ByVal id As Object, ByRef cancel As Boolean) _
		Handles MyBase.DoOpenRecord

		cancel = Me.OpenRecord(id) = False

	End Sub

	''' <summary>
	''' Any exception during the save also sets cancel, so the base form never treats a save that
	''' threw as completed.
	''' </summary>
	Private Sub ErrorLogEdit_DoSaveRecord(ByRef cancel As Boolean) _
		Handles MyBase.DoSaveRecord
		
		Try
			cancel = Me.SaveRecord() = False
		Catch ex As Exception
			cancel = True
			Me.mSysArgs.ShowErr(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
		End Try

	End Sub

	Private Sub ErrorLogEdit_Load(sender As Object, e As EventArgs) _
		Handles Me.Load

		Try
			' The icon comes from the object image stored under the ErrorLog type name; any
			' failure is swallowed and the form keeps its current icon.
			Me.Icon = ObjectImageManager.IconFromBitmap(CType(ObjectImageManager.LoadObjectImage(GetType(ErrorLog).Name), System.Drawing.Bitmap))
		Catch
		End Try

	End Sub

	Private Sub ErrorLogEdit_Shown(sender As Object, e As EventArgs) _
		Handles Me.Shown

		Try
			' Passes True so focus moves to the first field on every show, not only the first
			' time.
			Me.FirstFocusSet(True)
		Catch
		End Try

	End Sub
	
	''' <summary>
	''' Raised by the Id setter only when the key actually changes, so tabs refresh once per new
	''' record rather than on every assignment.
	''' </summary>
	Private Sub ErrorLogEdit_IdChanged(ByVal value As Object) _
		Handles Me.IdChanged
		
		Try
			Me.BaseTabsRefresh()
		Catch ex As Exception
			Me.mSysArgs.ShowErr(Me.Name & "." & System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
		End Try

	End Sub
	
	Private Sub ErrorLogEdit_FormClosing(sender As Object, e As FormClosingEventArgs) _
		Handles Me.FormClosing

		Try
			' CanIMoveOn decides whether the form may close; when it refuses, both
			' FormClosingCancel and e.Cancel are set so the base form and WinForms both see the
			' close as cancelled.
			If Me.CanIMoveOn Then
				e.Cancel = False
				Me.BaseTabsClose()
			Else
				Me.FormClosingCancel = True
				e.Cancel = True
			End If
		Catch ex As Exception
			Me.mSysArgs.ShowErr(Me.Name & "." & System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
		End Try

	End Sub

#End Region

#Region "New"

	''' <summary>
	''' Uses the shared SysArgsCommon arguments and no list source.
	''' </summary>
	Public Sub New()

		Me.New(Core.BaseBusinessClass.SysArgsCommon, Nothing)

	End Sub

	Public Sub New(ByVal sysArgs As Interfaces.ISystemArguments)
		Me.New(sysArgs, Nothing)
	End Sub

	Public Sub New(ByVal sysArgs As Interfaces.ISystemArguments, ByVal listSource As IFormListHelper)

		' This call is required by the Windows Form Designer.
		Me.InitializeComponent()

		' Add any initialization after the InitializeComponent() call.
		Me.NewCommon(sysArgs, listSource)

	End Sub

	Public Sub New(ByVal businessObject As ErrorLog)
		Me.New(businessObject, Nothing)
	End Sub

	''' <summary>
	''' A null businessObject throws before any setup; only its SysArgs is passed on, and NewCommon
	''' supplies DataObject if none is set.
	''' </summary>
	Public Sub New(ByVal businessObject As ErrorLog, ByVal listSource As IFormListHelper)

		' This call is required by the Windows Form Designer.
		Me.InitializeComponent()

		' Add any initialization after the InitializeComponent() call.
		If businessObject Is Nothing Then Throw New ArgumentNullException("businessObject", "businessObject is null.")
		Me.NewCommon(businessObject.SysArgs, listSource)

	End Sub


	''' <summary>
	''' Shared by every constructor, and runs after InitializeComponent because it binds the
	''' designer-created controls and stores the event source that objObjectEvents_evtObjectChanged
	''' listens to.
	''' </summary>
	Private Sub NewCommon(ByVal sysArgs As Interfaces.ISystemArguments, ByVal listSource As IFormListHelper)

		If sysArgs Is Nothing Then Throw New ArgumentNullException("sysArgs", "sysArgs is null.")
		mSysArgs = sysArgs
		Me.objObjectEvents = sysArgs.ObjectEvents

		Me.FormBorderStyle = Windows.Forms.FormBorderStyle.Sizable

		' Guarantees DataObject is non-null, which OpenRecord requires, by creating an ErrorLog
		' tied to the same sysArgs.
		If Me.DataObject Is Nothing Then Me.DataObject = New ErrorLog(sysArgs)

		Me.DataBoundControlsInit()

		' Registration in Application.Forms is undone in ErrorLogEdit_FormClosed.
		Application.Forms.Add(Me)

	End Sub

	''' <summary>
	''' Drops the event source, list source and sysArgs references and removes the form from
	''' Application.Forms; OpenForm also calls this handler directly when opening fails.
	''' </summary>
	Private Sub ErrorLogEdit_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) _
		Handles Me.FormClosed

		Me.objObjectEvents = Nothing
		Me.mListSource = Nothing
		mSysArgs = Nothing
		Application.Forms.Remove(Me)

	End Sub

#End Region

	Public Event IdChanged(ByVal value As Object)

	''' <summary>
	''' The setter always stores the value but raises IdChanged only when Object.Equals reports a
	''' difference; for example, going from 0 to 5 raises it, while setting 5 again does not.
	''' </summary>
	Public Overrides Property Id() As Object
		Get
			Return mKeyValue
		End Get
		Set(ByVal value As Object)
			Dim bTest As Boolean

			bTest = (Not Object.Equals(mKeyValue, value))

			mKeyValue = value
			If bTest Then RaiseEvent IdChanged(value)
		End Set
	End Property

	''' <summary>
	''' OldId holds the key the record was opened or last saved with, and SaveRecord reopens by it;
	''' mnMessageID, when non-zero, is the message id broadcast after a successful save.
	''' </summary>
	Private mListSource As IFormListHelper
	Private mbFirstFocusSet As Boolean
	Private mKeyValue As Object
	Private mOldKeyValue As Object
	Private mnMessageID As Integer


	''' <summary>
	''' Returns Nothing rather than throwing when DataObject is not an ErrorLog, so callers must
	''' check before use.
	''' </summary>
	<Browsable(False)>
	Public Property BusinessObject As ErrorLog
		Get
			If TypeOf DataObject Is ErrorLog Then
				Return CType(DataObject, ErrorLog)
			End If
			Return Nothing
		End Get
		Set(ByVal value As ErrorLog)
			DataObject = value
		End Set
	End Property

	<Browsable(False)>
	Public Property MessageID As Integer
		Get
			Return mnMessageID
		End Get
		Set(ByVal value As Integer)
			mnMessageID = value
		End Set
	End Property

	Public Property ErrorTime As DateTime
		Get
			Return Me.DtpErrorTime.EditValue
		End Get
		Set(ByVal Value As DateTime)
			Me.DtpErrorTime.EditValue = Value
		End Set
	End Property
	
	
	Private mAppUser As AppUser
	''' <summary>
	''' A combo value of 0, which LoadListControls sets, maps to Nothing; for example, EditValue 0
	''' gives Nothing and EditValue 12 gives 12.
	''' </summary>
	Public Property AppUserId As Integer?
		Get
			If CInt(Me.CmbAppUserId.EditValue) = 0 Then Return Nothing
			Return CInt(Me.CmbAppUserId.EditValue)
		End Get
		Set(ByVal Value As Integer?)
			Me.CmbAppUserId.EditValue = Value
		End Set
	End Property

	''' <summary>
	''' Caches one AppUser and returns it unchanged when its ID equals AppUserId; otherwise it
	''' reuses the same instance, blanking it with AddNew when AppUserId is absent or 0, or opening
	''' the selected user.
	''' </summary>
	Public ReadOnly Property AppUser As AppUser
		Get
			If mAppUser Is Nothing Then
				mAppUser = New AppUser(Me.mSysArgs)
				mAppUser.AddNew()
			End If

			With mAppUser
				
				' True only when both the cached ID and AppUserId exist and are equal; a missing
				' value on either side falls through to reload.
				If Not (.ID Is Nothing OrElse Not Me.AppUserId.HasValue) _
					AndAlso CInt(.ID) = Me.AppUserId.Value Then

					Return Me.mAppUser
				End If

				If Me.AppUserId.GetValueOrDefault() = 0 Then
					.AddNew()
				Else
					Dim res As IMethodResult =	.OpenRecord(Me.AppUserId)
					If res.Result <> IMethodResult.MethodResultStatus.Success Then
						' Clearing the cache before throwing makes the next read start from a
						' fresh AppUser instead of one left in a failed state.
						mAppUser = Nothing
						Throw New ApplicationException("Unable to open AppUser record. " & res.ErrorMessage)
					End If
				End If
			End With


			Return Me.mAppUser
		End Get
	End Property
	
	''' <summary>
	''' The string properties below return an empty string when the control's text is empty or the
	''' cast throws, and their setters store an empty string for null input, so the business object
	''' receives empty strings rather than Nothing from these getters.
	''' </summary>
	Public Property UserName As String
		Get
			Try
				If Len(Me.TxtUserName.Text) = 0 Then Return ""
				Return CType(Me.TxtUserName.EditValue, String)
			Catch
				Return ""
			End Try
		End Get
		Set(ByVal Value As String)
			If String.IsNullOrEmpty(Value) Then
				Me.TxtUserName.EditValue = ""
			Else
				Me.TxtUserName.EditValue = Value
			End If
		End Set
	End Property
	
	Public Property MachineName As String
		Get
			Try
				If Len(Me.TxtMachineName.Text) = 0 Then Return ""
				Return CType(Me.TxtMachineName.EditValue, String)
			Catch
				Return ""
			End Try
		End Get
		Set(ByVal Value As String)
			If String.IsNullOrEmpty(Value) Then
				Me.TxtMachineName.EditValue = ""
			Else
				Me.TxtMachineName.EditValue = Value
			End If
		End Set
	End Property
	
	Public Property ApplicationVersion As String
		Get
			Try
				If Len(Me.TxtApplicationVersion.Text) = 0 Then Return ""
				Return CType(Me.TxtApplicationVersion.EditValue, String)
			Catch
				Return ""
			End Try
		End Get
		Set(ByVal Value As String)
			If String.IsNullOrEmpty(Value) Then
				Me.TxtApplicationVersion.EditValue = ""
			Else
				Me.TxtApplicationVersion.EditValue = Value
			End If
		End Set
	End Property
	
	Public Property ExceptionType As String
		Get
			Try
				If Len(Me.TxtExceptionType.Text) = 0 Then Return ""
				Return CType(Me.TxtExceptionType.EditValue, String)
			Catch
				Return ""
			End Try
		End Get
		Set(ByVal Value As String)
			If String.IsNullOrEmpty(Value) Then
				Me.TxtExceptionType.EditValue = ""
			Else
				Me.TxtExceptionType.EditValue = Value
			End If
		End Set
	End Property
	
	Public Property ErrorMessage As String
		Get
			Try
				' Unlike the other text getters, this one returns the cast EditValue directly
				' without checking the text length, so a null EditValue yields Nothing.
				Return CType(Me.MEdtErrorMessage.EditValue, String)
			Catch
				Return ""
			End Try
		End Get
		Set(ByVal Value As String)
			If String.IsNullOrEmpty(Value) Then
				Me.MEdtErrorMessage.EditValue = ""
			Else
				Me.MEdtErrorMessage.EditValue = Value
			End If
		End Set
	End Property
	
	Public Property StackTraceText As String
		Get
			Try
				If Len(Me.MEdtStackTraceText.Text) = 0 Then Return ""
				Return CType(Me.MEdtStackTraceText.EditValue, String)
			Catch
				Return ""
			End Try
		End Get
		Set(ByVal Value As String)
			If String.IsNullOrEmpty(Value) Then
				Me.MEdtStackTraceText.EditValue = ""
			Else
				Me.MEdtStackTraceText.EditValue = Value
			End If
		End Set
	End Property
	
	Public Property Submitted As Boolean
		Get
			Return Me.ChkSubmitted.Checked
		End Get
		Set(ByVal Value As Boolean)
			Me.ChkSubmitted.Checked = Value
		End Set
	End Property
	
	''' <summary>
	''' The concurrency stamp is kept on the form rather than in a control; SetUIData fills it from
	''' the loaded record and GetUIData copies it back before saving.
	''' </summary>
	Private mwConcurTimeStamp As Byte()
	Public Property ConcurTimeStamp As Byte()
		Get
			Return Me.mwConcurTimeStamp
		End Get
		Set(ByVal Value As Byte())
			Me.mwConcurTimeStamp = Value
		End Set
	End Property
	
	Public Property OldId As Object
		Get
			Return mOldKeyValue
		End Get
		Set(ByVal value As Object)
			mOldKeyValue = value
		End Set
		
	End Property

	''' <summary>
	''' Opens with an empty list of default values; defaults are applied only when id is 0.
	''' </summary>
	Public Sub OpenForm(ByVal id As Integer)
		Call OpenForm(id, New List(Of DefaultValue))
	End Sub

	Public Sub OpenForm(ByVal id As Integer, ByVal defaultValues As List(Of DefaultValue))

		' DefaultValues must be set before OpenRecord, because OpenRecord applies them to new
		' records.
		Me.DefaultValues = defaultValues 
		If OpenRecord(id) = False Then
			Me.Close()
			' Calls the FormClosed handler directly so references and the Application.Forms
			' registration are cleared before Dispose when the record cannot be opened.
			Me.ErrorLogEdit_FormClosed(Me, New FormClosedEventArgs(CloseReason.None))
			Me.Dispose()
			Exit Sub
		End If
		Me.BaseTabsRefresh()
		Me.Show()

	End Sub

	Public Sub AddNew()

		If Not Me.CanIMoveOn Then Exit Sub
		If Not OpenRecord(0) Then Exit Sub
		Me.DirtyReset()
		Me.FirstFocusSet(True)

	End Sub

	''' <summary>
	''' Value 0 creates a new record; any other value opens that key through BusinessObject, and a
	''' failure sets the NoRecord state, shows the error and returns False without touching the
	''' controls.
	''' </summary>
	Public Function OpenRecord(ByVal value As Integer) As Boolean

		If DataObject Is Nothing Then Throw New System.NullReferenceException("DataObject is not set, call Init first!")
		If value = 0 Then
			DataObject.AddNew()
			Me.BaseEditRecordState = Torvovia.WinUI.BaseForms.BaseEditForm.BaseEditRecordStateIndex.NewRecord
		Else
			Dim res As IMethodResult = BusinessObject.OpenRecord(value)

			If res.Result = IMethodResult.MethodResultStatus.Success Then
				Me.BaseEditRecordState = Torvovia.WinUI.BaseForms.BaseEditForm.BaseEditRecordStateIndex.ExistingRecord
			Else
				Me.BaseEditRecordState = Torvovia.WinUI.BaseForms.BaseEditForm.BaseEditRecordStateIndex.NoRecord
				Me.mSysArgs.ShowErr(Me, res)
				Return False
			End If
		End If


		' The combo list is reloaded and AppUserId reset to 0 before SetUIData, so the record's
		' own AppUserId overwrites that reset.
		Me.LoadListControls()
		Me.SetUIData()

		' Default values are applied after SetUIData so they replace the new record's empty fields
		' in the controls.
		If Me.BaseEditRecordState = Torvovia.WinUI.BaseForms.BaseEditForm.BaseEditRecordStateIndex.NewRecord Then
			Call MyBase.ApplyDefaultValues(Me)
		End If
		Me.Id = value
		OldId = value

		' DirtyReset runs after every control has been filled, so the EditValueChanged events
		' raised while loading do not leave the record marked as edited; UIHasErrors then shows
		' any validation errors for the loaded data.
		Me.DirtyReset()
		Me.UIHasErrors()

		Return True

	End Function
	
	Public Overrides Function IsNew() As Boolean

		If BusinessObject Is Nothing Then
			Return False
		End If
		Return BusinessObject.IsNew

	End Function

	''' <summary>
	''' Returns False on validation failure, reopen failure, save failure or a declined concurrency
	''' prompt, and True otherwise, including when nothing changed and no save is made.
	''' </summary>
	Public Overrides Function SaveRecord() As Boolean

		Dim res As IMethodResult
		
		res = FormIsValid()
		If res.Result <> IMethodResult.MethodResultStatus.Success Then
			mSysArgs.ShowErr(Me, res)
			Return False
		End If
		
		With BusinessObject
			
			If .IsNew Then
			End If

			' An existing record is reread by OldId so the save starts from current stored values;
			' GetUIData then overlays the form's values, including ConcurTimeStamp, which carries
			' the stamp the form loaded rather than the one just read.
			If Not .IsNew Then
				'refresh the business object
				res = .OpenRecord(Me.OldId)
				If res.Result <> IMethodResult.MethodResultStatus.Success Then
					mSysArgs.ShowErr(Me, res)
					Return False
				End If
			End If
			
			Me.GetUIData()

			' When HasChanges is False, the save call and the key and state updates are skipped,
			' but the form is still reset to clean.
			If Not .HasChanges Then
			Else
				res = .SaveRecord()
				Select Case res.Result
					Case IMethodResult.MethodResultStatus.Fail
						mSysArgs.ShowErr(Me, res)
						Return False
					' Choosing OK opens a second ErrorLogEdit on the same Id titled "Re-opened:",
					' and this method then continues past the Select into the post-save steps
					' below; Cancel returns False.
					Case IMethodResult.MethodResultStatus.ConcurrencyError
						If MessageBoxShow( _
										res.ErrorMessage & vbNewLine & _
										"Re-open this record now?", Me.Text, MessageBoxButtons.OKCancel, MessageBoxIcon.Question) _
									 = Windows.Forms.DialogResult.OK Then
							Dim bo As New ErrorLogEdit(mSysArgs)
							bo.OpenForm(Me.Id)
							bo.Text = "Re-opened: " & bo.Text
							bo = Nothing
						Else
							Return False
						End If
					Case IMethodResult.MethodResultStatus.Success
						'ok
					Case Else
						mSysArgs.ShowErr(Me, res)
						Return False
				End Select

				' SavingParentRecord is True only while Id, OldId, the stamp and the record state
				' take the values the saved object returned, which for a new record replaces the 0
				' key used when it was opened.
				Me.SavingParentRecord = True
				Me.Id = .ID
				Me.OldId = CType(Me.Id, Integer)
				Me.ConcurTimeStamp = .ConcurTimeStamp
				Me.BaseEditRecordState = Torvovia.WinUI.BaseForms.BaseEditForm.BaseEditRecordStateIndex.ExistingRecord
				Me.SavingParentRecord = False
			End If

			If Me.ShowBaseTabControl Then
			End If
			Me.DirtyReset()
		End With

		' The broadcast happens only when MessageID was set to a non-zero value and the business
		' object has an ObjectEvents instance; the message text is the record key.
		If Me.mnMessageID <> 0 AndAlso Me.BusinessObject.SysArgs.ObjectEvents IsNot Nothing Then
			Me.BusinessObject.SysArgs.ObjectEvents.SendMessage(Me.mnMessageID, Me.Id.ToString)
		End If

		Return True

	End Function

	''' <summary>
	''' mbFirstFocusSet makes the parameterless overload focus DtpErrorTime once; passing True
	''' forces the focus every time.
	''' </summary>
	Public Sub FirstFocusSet(ByVal override As Boolean)
		Try
			If Me.mbFirstFocusSet = False Or override Then
				Me.mbFirstFocusSet = True
				DtpErrorTime.Focus()
			End If
		Catch			
		End Try
	End Sub

	''' <summary>
	''' Clears shown errors, pushes current control values into BusinessObject, then validates the
	''' object and displays its errors. It returns a result wrapping the error list when any exist,
	''' otherwise Success.
	''' </summary>
	Public Function UIHasErrors() As IMethodResult
		Dim lErrors As List(Of IValidateRecordResult),	res As IMethodResult

		Me.ErrorsClear()
		If BusinessObject Is Nothing Then Return New MethodResult(IMethodResult.MethodResultStatus.Error, "Business Object not set.")
		Me.GetUIData()
		lErrors = BusinessObject.ValidateRecord

		AddErrorsToUI(lErrors)
		If lErrors.Count > 0 Then
			res = New MethodResult(lErrors)
			Return res
		End If
		
		res = New MethodResult(IMethodResult.MethodResultStatus.Success)
		Return res

	End Function

	''' <summary>
	''' Each control is paired with the name of the form property of the same name that reads and
	''' writes it.
	''' </summary>
	Private Sub DataBoundControlsInit()

		AddDataBoundControl(DtpErrorTime, "ErrorTime")
		AddDataBoundControl(CmbAppUserId, "AppUserId")
		AddDataBoundControl(TxtUserName, "UserName")
		AddDataBoundControl(TxtMachineName, "MachineName")
		AddDataBoundControl(TxtApplicationVersion, "ApplicationVersion")
		AddDataBoundControl(TxtExceptionType, "ExceptionType")
		AddDataBoundControl(MEdtErrorMessage, "ErrorMessage")
		AddDataBoundControl(MEdtStackTraceText, "StackTraceText")
		AddDataBoundControl(ChkSubmitted, "Submitted")

	End Sub

	''' <summary>
	''' Every EditValueChanged handler in this form calls DirtyChanged, and every Validated handler
	''' calls UIHasErrors, so leaving any field revalidates the whole record, not just that field.
	''' </summary>
	Private Sub DtpErrorTime_EditValueChanged(sender As Object, e As EventArgs) _
		Handles DtpErrorTime.EditValueChanged

		Try
			Me.DirtyChanged()
		Catch ex As Exception
			Me.mSysArgs.ShowErr(Me, ex)
		End Try

	End Sub


	Private Sub DtpErrorTime_Popup(sender As Object, e As EventArgs) _
		Handles DtpErrorTime.Popup

		' Handling is left entirely to UIHelper, which receives the sender control and event
		' arguments.
		UIHelper.DateEditPopUpConvertNullDateToNow(sender, e)

	End Sub


	Private Sub DtpErrorTime_Validated(sender As Object, e As EventArgs) _
		Handles DtpErrorTime.Validated

		Me.UIHasErrors()

	End Sub

	Private Sub CmbAppUserId_EditValueChanged(sender As Object, e As EventArgs) _
		Handles CmbAppUserId.EditValueChanged

		Try
			Me.DirtyChanged()
		Catch ex As Exception
			Me.mSysArgs.ShowErr(Me, ex)
		End Try

	End Sub

	Private Sub CmbAppUserId_Validated(sender As Object, e As EventArgs) _
		Handles CmbAppUserId.Validated

		Me.UIHasErrors()

	End Sub

	Private Sub TxtUserName_EditValueChanged(sender As Object, e As EventArgs) _
		Handles TxtUserName.EditValueChanged

		Try
			Me.DirtyChanged()
		Catch ex As Exception
			Me.mSysArgs.ShowErr(Me, ex)
		End Try

	End Sub

	Private Sub TxtUserName_Validated(sender As Object, e As EventArgs) _
		Handles TxtUserName.Validated

		Me.UIHasErrors()

	End Sub

	Private Sub TxtMachineName_EditValueChanged(sender As Object, e As EventArgs) _
		Handles TxtMachineName.EditValueChanged

		Try
			Me.DirtyChanged()
		Catch ex As Exception
			Me.mSysArgs.ShowErr(Me, ex)
		End Try

	End Sub

	Private Sub TxtMachineName_Validated(sender As Object, e As EventArgs) _
		Handles TxtMachineName.Validated

		Me.UIHasErrors()

	End Sub

	Private Sub TxtApplicationVersion_EditValueChanged(sender As Object, e As EventArgs) _
		Handles TxtApplicationVersion.EditValueChanged

		Try
			Me.DirtyChanged()
		Catch ex As Exception
			Me.mSysArgs.ShowErr(Me, ex)
		End Try

	End Sub

	Private Sub TxtApplicationVersion_Validated(sender As Object, e As EventArgs) _
		Handles TxtApplicationVersion.Validated

		Me.UIHasErrors()

	End Sub

	Private Sub TxtExceptionType_EditValueChanged(sender As Object, e As EventArgs) _
		Handles TxtExceptionType.EditValueChanged

		Try
			Me.DirtyChanged()
		Catch ex As Exception
			Me.mSysArgs.ShowErr(Me, ex)
		End Try

	End Sub

	Private Sub TxtExceptionType_Validated(sender As Object, e As EventArgs) _
		Handles TxtExceptionType.Validated

		Me.UIHasErrors()

	End Sub

	Private Sub MEdtErrorMessage_EditValueChanged(sender As Object, e As EventArgs) _
		Handles MEdtErrorMessage.EditValueChanged

		Try
			Me.DirtyChanged()
		Catch ex As Exception
			Me.mSysArgs.ShowErr(Me, ex)
		End Try

	End Sub

	Private Sub MEdtErrorMessage_Validated(sender As Object, e As EventArgs) _
		Handles MEdtErrorMessage.Validated

		Me.UIHasErrors()

	End Sub

	Private Sub MEdtStackTraceText_EditValueChanged(sender As Object, e As EventArgs) _
		Handles MEdtStackTraceText.EditValueChanged

		Try
			Me.DirtyChanged()
		Catch ex As Exception
			Me.mSysArgs.ShowErr(Me, ex)
		End Try

	End Sub

	Private Sub MEdtStackTraceText_Validated(sender As Object, e As EventArgs) _
		Handles MEdtStackTraceText.Validated

		Me.UIHasErrors()

	End Sub

	Private Sub ChkSubmitted_EditValueChanged(sender As Object, e As EventArgs) _
		Handles ChkSubmitted.EditValueChanged

		Try
			Me.DirtyChanged()
		Catch ex As Exception
			Me.mSysArgs.ShowErr(Me, ex)
		End Try

	End Sub

	Private Sub ChkSubmitted_Validated(sender As Object, e As EventArgs) _
		Handles ChkSubmitted.Validated

		Me.UIHasErrors()

	End Sub

	''' <summary>
	''' Changing the selected tab triggers the same refresh as a change of record Id.
	''' </summary>
	Private Sub XtraTabCtrlBase_SelectedPageChanged(ByVal sender As System.Object, ByVal e As DevExpress.XtraTab.TabPageChangedEventArgs) Handles XtraTabCtrlBase.SelectedPageChanged
		
		Try
			Me.BaseTabsRefresh()
		Catch ex As Exception
			Me.mSysArgs.ShowErr(Me.Name & "." & System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
		End Try
		
	End Sub
	
	''' <summary>
	''' Reads the selected tab's Name only when the tab control is shown; its Select Case has no
	''' named pages yet, so every tab falls into Case Else.
	''' </summary>
	Private Sub BaseTabsRefresh()

		If Me.ShowBaseTabControl Then
			Dim sTabName As String = Me.XtraTabCtrlBase.SelectedTabPage.Name
			Select Case sTabName
				Case Else
					'no page to refresh
			End Select
		End If

	End Sub
	
	Private Sub BaseTabsClose()

	End Sub

	''' <summary>
	''' Reacts only to ErrorLog notifications: Removed closes the form when its key is among the
	''' removed ids, and RemoveAll closes it unconditionally.
	''' </summary>
	Private Sub objObjectEvents_evtObjectChanged(ByVal ObjectType As String, _
																	ByVal Action As IObjectEvents.zalbeRexAction, _
																	ByVal Values As Object) _
		Handles objObjectEvents.evtObjectChanged

		Try
			Select Case ObjectType
				Case "ErrorLog"
					Select Case Action
						Case IObjectEvents.zalbeRexAction.Removed
							' A list payload is treated as several removed keys; for example, with
							' key 7 and Values holding 3 and 7, the form closes on the second item
							' and exits the handler.
							If TypeOf Values Is System.Collections.IList Then
								For Each id As Integer In CType(Values, List(Of Integer))
									If Me.mKeyValue.Equals(id) Then Me.Close() : Exit Sub
								Next
								Exit Sub
							End If
							' A non-list payload is treated as a single key and converted with
							' CInt before comparison.
							Dim keyToFind As Integer = CInt(Values)
							If Me.mKeyValue.Equals(keyToFind) Then Me.Close()
						' RemoveAll closes the form whatever key it carries.
						Case IObjectEvents.zalbeRexAction.RemoveAll
							Me.Close()
						Case Else
					End Select
			End Select

		Catch ex As Exception
			Me.mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
		End Try
		
	End Sub
	
	Private Sub objObjectEvents_evtSendMessage(ByVal MessageId As Long, _
																				 ByVal Message As Object) _
		Handles objObjectEvents.evtSendMessage
		
	End Sub

	''' <summary>
	''' Used where focus should move only on the first call.
	''' </summary>
	Private Sub FirstFocusSet()

		Me.FirstFocusSet(False)

	End Sub


	''' <summary>
	''' Returns an error result when no business object is set; otherwise it returns the result of
	''' UIHasErrors.
	''' </summary>
	Private Function FormIsValid() As IMethodResult

		If BusinessObject Is Nothing Then Return New MethodResult(IMethodResult.MethodResultStatus.Error, "Business Object not set.")
		Return UIHasErrors

	End Function
	
	''' <summary>
	''' Copies every bound field plus the stored concurrency stamp from the form into
	''' BusinessObject; UIHasErrors and SaveRecord call it so validation and saving see the current
	''' UI values.
	''' </summary>
	Private Sub GetUIData()

		With BusinessObject
			.ErrorTime = Me.ErrorTime
			.AppUserId = Me.AppUserId
			.UserName = Me.UserName
			.MachineName = Me.MachineName
			.ApplicationVersion = Me.ApplicationVersion
			.ExceptionType = Me.ExceptionType
			.ErrorMessage = Me.ErrorMessage
			.StackTraceText = Me.StackTraceText
			.Submitted = Me.Submitted
			.ConcurTimeStamp = Me.ConcurTimeStamp
		End With
	End Sub

	''' <summary>
	''' Mirror of GetUIData. Each assignment raises the control's change event, which is why
	''' OpenRecord calls DirtyReset afterwards.
	''' </summary>
	Private Sub SetUIData()

		With BusinessObject
			Me.ErrorTime = .ErrorTime
			Me.AppUserId = .AppUserId
			Me.UserName = .UserName
			Me.MachineName = .MachineName
			Me.ApplicationVersion = .ApplicationVersion
			Me.ExceptionType = .ExceptionType
			Me.ErrorMessage = .ErrorMessage
			Me.StackTraceText = .StackTraceText
			Me.Submitted = .Submitted
			Me.ConcurTimeStamp = .ConcurTimeStamp
		End With
	End Sub

	''' <summary>
	''' Fills the user combo with a blank entry and selects 0, which AppUserId reports as Nothing
	''' until a record sets a real user.
	''' </summary>
	Public Sub LoadListControls()
		ControlLoadsModule.CmbAppUserIdLoad(mSysArgs, Me.CmbAppUserId, Interfaces.Constants.addItemIndex.Blank)
		Me.AppUserId = 0
	End Sub

End Class
