Imports Torvovia.Interfaces
Imports Torvovia.Core

Partial Public Class ReportCriteriaControlEdit
	Inherits BaseForms.BaseEditForm
  
#Region "Form Set-up & Closing"

	Public Sub New()
		' Uses the shared system arguments when no context is given.
		MyClass.New(Torvovia.Core.BaseBusinessClass.SysArgsCommon, Nothing)
	End Sub

	Public Sub New(ByVal sysArgs As ISystemArguments)
		MyClass.New(sysArgs, Nothing)
	End Sub

	Public Sub New(ByVal sysArgs As ISystemArguments, ByVal listSource As IFormListHelper)
      
            'This call is required by the Windows Form Designer.
            Me.InitializeComponent()

            'Add any initialization after the InitializeComponent() call.
            Me.NewCommon(sysArgs, listSource)

        End Sub

    Public Sub New(ByVal businessObject As ReportCriteriaControl)
        MyClass.New(businessObject, Nothing)
    End Sub

    Public Sub New(ByVal businessObject As ReportCriteriaControl, ByVal listSource As IFormListHelper)

        'This call is required by the Windows Form Designer.
        Me.InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        If businessObject Is Nothing Then Throw New ArgumentNullException("businessObject", "businessObject is null.")

        DataObject = businessObject

        ' The form uses the same system arguments as the record it edits.
        Me.NewCommon(DirectCast(businessObject, BaseBusinessClass).SysArgs, listSource)

    End Sub

    Private Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal listSource As IFormListHelper)
        ' All constructors pass through here, so a missing context fails before any data object is
        ' made.
        If sysArgs Is Nothing Then Throw New ArgumentNullException("sysArgs", "sysArgs is null.")

        Me.mSysArgs = sysArgs
        ' Assigning the WithEvents field attaches evtObjectChanged and evtSendMessage to this
        ' form.
        Me.objObjectEvents = sysArgs.ObjectEvents

        ' A data object is created only when none is set yet.
        If DataObject Is Nothing Then
            DataObject = New ReportCriteriaControl(sysArgs)
        End If
        DataBoundControlsInit()

        ' FormClosed removes the registration.
        Application.Forms.Add(Me)

    End Sub

    Private Sub ReportCriteriaControlEdit_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' A missing or unreadable image leaves the default icon. Failures are ignored so the
            ' form still loads.
            Using bmp As System.Drawing.Bitmap = DirectCast(ObjectImageManager.LoadObjectImage(GetType(Torvovia.Core.ReportCriteriaControl).Name), System.Drawing.Bitmap)
                Me.Icon = ObjectImageManager.IconFromBitmap(bmp)
            End Using
        Catch
        End Try
    End Sub

    Private Sub ReportCriteriaControlEdit_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        Try
            ' Focus errors are ignored because they must not stop the form from showing.
            FirstFocusSet(True)
        Catch
        End Try
    End Sub

    Private Sub ReportCriteriaControlEdit_IdChanged(ByVal value As Object) Handles Me.IdChanged
        Try
            BaseTabsRefresh()
        Catch ex As Exception
            mSysArgs.ShowErr(Me.Name & "." & System.Reflection.MethodBase.GetCurrentMethod().Name, ex)
        End Try
    End Sub

    Private Sub ReportCriteriaControlEdit_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        Try
            ' Pending changes that cannot be settled keep the form open. FormClosingCancel tells
            ' the base form the close was refused.
            If Not CanIMoveOn() Then
                FormClosingCancel = True
                e.Cancel = True
                Return
            End If

            e.Cancel = False
            BaseTabsClose()
        Catch ex As Exception
            mSysArgs.ShowErr(Me.Name & "." & System.Reflection.MethodBase.GetCurrentMethod().Name, ex)
        End Try
    End Sub

    Private Sub ReportCriteriaControlEdit_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed

        ' Clearing a WithEvents field detaches its handlers, so a closed form no longer reacts to
        ' object events. It also undoes the registration done in NewCommon.
        objObjectEvents = Nothing

        mListSource = Nothing

        mSysArgs = Nothing
        Application.Forms.Remove(Me)

    End Sub

#End Region

#Region "Events"

    'Occurs when the Identifier for this record has changed
    Public Event IdChanged(ByVal value As Object)

#End Region

#Region "Properties"

    <System.ComponentModel.Browsable(False)>
    Public Property BusinessObject As ReportCriteriaControl
        Get
            ' Returns Nothing when DataObject holds another type.
            If TypeOf DataObject Is ReportCriteriaControl Then Return DirectCast(DataObject, ReportCriteriaControl)
            Return Nothing
        End Get
        Set(value As ReportCriteriaControl)
            DataObject = value
        End Set
    End Property

    <System.ComponentModel.Browsable(False)>
    Public Property MessageID As Integer
        Get
            Return mnMessageID
        End Get
        Set(ByVal Value As Integer)
            mnMessageID = Value
        End Set
    End Property

    Public Property ReportTitle() As String
        Get
            Try
                ' Any conversion failure reads as an empty title.
                Return CStr(TxtReportTitle.EditValue)
            Catch ex As Exception
                ' Any conversion failure reads as an empty title.
                Return "" ' Return an empty string not nothing
            End Try
        End Get
        Set(ByVal Value As String)
            ' Null and empty both become an empty string, so the editor is never set to Nothing
            ' here.
            If String.IsNullOrEmpty(Value) Then
                TxtReportTitle.EditValue = ""
            Else
                TxtReportTitle.EditValue = Value
            End If
        End Set
    End Property

    ' Creation date of this record.
    Public Property CreatedDateTime As DateTime
        Get
            Return mdteCreatedDateTime
        End Get
        Set(ByVal Value As DateTime)
            mdteCreatedDateTime = Value
        End Set
    End Property

    Public Property DeletedDate As DateTime
        Get
            Return mdteDeletedDate
        End Get
        Set(ByVal Value As DateTime)
            mdteDeletedDate = Value
        End Set
    End Property

    ' Concurrency Timestamp
    Public Property ConcurTimeStamp() As Byte()
        Get
            Return mwConcurTimeStamp
        End Get
        Set(ByVal Value As Byte())
            mwConcurTimeStamp = Value
        End Set
    End Property

    ' Timestamp of last modification
    Public Property DateLastModified() As DateTime
        Get
            Return mdteDateLastModified
        End Get
        Set(ByVal Value As DateTime)
            mdteDateLastModified = Value
        End Set
    End Property

    ' The old key value, as provided BEFORE the start of any edits.
    ' Uses "object" as the data type as it is easier to retrieve. It's possible to have a 
    ' composite designator for the key field.
    Public Property OldId() As Object
        Get
            Return mOldKeyValue
        End Get
        Set(ByVal Value As Object)
            mOldKeyValue = Value
        End Set
    End Property

#End Region

#Region "Methods"

	Public Sub LoadListControls()

	End Sub

	Public Overloads Sub OpenForm(ByVal id As Guid)
		OpenForm(id, New List(Of DefaultValue))
	End Sub

	Public Overloads Sub OpenForm(ByVal id As Guid, ByVal defaultValues As List(Of DefaultValue))

		Me.DefaultValues = defaultValues

		' OpenRecord has already shown the error. The form is closed and disposed so no empty
		' editor stays open.
		If OpenRecord(id) = False Then

			' Destroy myself
			Me.Close()
			Me.Dispose()

		Else
			BaseTabsRefresh()
			Me.Show()
		End If

	End Sub

	''' <summary>
	''' Start editing a new record.
	''' </summary>
	Public Overloads Sub AddNew()
		' A new record is started only when pending edits on the current one allow moving on.
		If CanIMoveOn() = True Then
			If OpenRecord(Guid.Empty) Then
				Me.DirtyReset()
				FirstFocusSet(True)
			End If
		End If
	End Sub

	''' <summary>
	''' Open the record assoicated with value in edit. Value of Guid.Empty 
	''' indicates a new record.
	''' </summary>
	''' <param name="value">Id of the record to open, or Guid.Empty for a new record.</param>
	''' <returns>True/False if the operation was successful or not successful.
	''' An error message will displayed if the operation was not successful.</returns>
	Public Overloads Function OpenRecord(ByVal value As Guid) As Boolean

		' Every constructor creates DataObject through NewCommon.
		If DataObject Is Nothing Then
			Throw New NullReferenceException("DataObject is not set, call Init first!")
		End If

		' Guid.Empty means a new record.
		If value = Guid.Empty Then
			' New record
			DataObject.AddNew()
			BaseEditRecordState = BaseEditRecordStateIndex.NewRecord
        Else
            ' Fetch an existing record
            Dim result As IMethodResult = BusinessObject.OpenRecord(value)
			If result.Result = IMethodResult.MethodResultStatus.Success Then
				BaseEditRecordState = BaseEditRecordStateIndex.ExistingRecord
			Else
				' General open failure
				BaseEditRecordState = BaseEditRecordStateIndex.NoRecord
				mSysArgs.ShowErr(Me, result)
				Return False
			End If

		End If

		CreatedDateTime = BusinessObject.CreatedDateTime

		' Load any list controls on any of the application user-controls
		LoadListControls()

		' Set-up the UI data
		SetUIData()

		' Do any necessary prompting around initial values.
		If BaseEditRecordState = BaseEditRecordStateIndex.NewRecord Then
			' Defaults are applied after SetUIData so loaded values do not overwrite them. The
			' DirtyReset below then treats them as unchanged.
			MyBase.ApplyDefaultValues(Me)
		End If

		' Both are Guid.Empty for a new record. OldId is the key SaveRecord re-reads before
		' saving.
		Id = value
		OldId = value

		DirtyReset()

		' Do checking after dirty flag is reset..
		UIHasErrors()

		Return True

	End Function

	''' <summary>
	''' With no business object the record counts as not new.
	''' </summary>
	Public Overrides Function IsNew() As Boolean
		' Returns whether the record is new.

		If BusinessObject Is Nothing Then Return False
		Return DirectCast(BusinessObject, BaseBusinessClass).IsNew

	End Function

	''' <summary>
	''' Saves the record assoicated with the form. Any new records will show the Id.
	''' </summary>
	''' <returns>True/False if the operation was successful (data up to date on form) or 
	''' not successful (validation/concurrency issues that must be fixed).
	''' An error message will be displayed if the operation was not successful.</returns>
	Public Overrides Function SaveRecord() As Boolean

		Dim result As IMethodResult

        ' Just for readability to reduce having to keep on doing a 'DirectCast(DataObject'
        Dim bObj As ReportCriteriaControl

        '*************************************
        '*** VALIDATE FOR SAVE CONDITIONS

        result = FormIsValid()
        ' The save stops before any data is re-read or written while the UI shows validation
        ' errors.
        If result.Result <> IMethodResult.MethodResultStatus.Success Then
            ' Form not valid
            mSysArgs.ShowErr(Me, result)
            Return False
        End If

		'***
		'*****************************************************
		'***

		'*************************************
		'*** GET VALUES FROM UI INTO BUSINESS OBJECT

		bObj = BusinessObject

		Dim blnIsNew As Boolean = DirectCast(bObj, BaseBusinessClass).IsNew

		If bObj.IsNew = False Then
			' Re-read the stored record by its key from when editing began, so the user's values
			' below are laid over current data rather than over what was loaded at open.
			result = bObj.OpenRecord(OldId)
			If result.Result <> IMethodResult.MethodResultStatus.Success Then
				mSysArgs.ShowErr(Me, result)
				Return False
			End If
		End If

		GetUIData()

		'***
		'******************************************************************
		'***

		' Has anything been changed?
		If bObj.HasChanges = True Then

			' Try to save changes, if success = false check if record is locked by someone else?
			result = bObj.SaveRecord()
			Select Case result.Result
				Case IMethodResult.MethodResultStatus.Failed
					mSysArgs.ShowErr(Me, result)
					Return False

				' On OK a second form opens on the same Id with the stored version. Either way
				' this save returns False and this form's edits stay unsaved.
				Case IMethodResult.MethodResultStatus.ConcurrencyError

					Dim confirm As System.Windows.Forms.DialogResult = MessageBoxShow(result.ErrorMessage & ControlChars.NewLine & "Re-open this record now?", Me.Text, MessageBoxButtons.OKCancel, MessageBoxIcon.Question)
					If confirm = DialogResult.OK Then
                        Dim newForm As New ReportCriteriaControlEdit(mSysArgs)
                        newForm.OpenForm(CType(Me.Id, Guid))
                        newForm.Text = "Re-opened: " & newForm.Text
                        ' Dropping this reference does not end the second form: OpenForm shows it
                        ' and its constructor registers it in Application.Forms.
                        newForm = Nothing
                    End If
                    Return False


                Case IMethodResult.MethodResultStatus.Success
                    ' Carry on..
                Case Else
                    mSysArgs.ShowErr(Me, result)
                    Return False
            End Select

			' Ensure that DO NOT refresh any data from any embedded sub-forms set  
			Me.SavingParentRecord = True

			Me.Id = bObj.ID
			' New records get their key during the save, so the next save re-reads by the saved
			' Id, not by Guid.Empty.
			Me.OldId = CType(Me.Id, Guid)
			Me.ConcurTimeStamp = bObj.ConcurTimeStamp

			Me.BaseEditRecordState = BaseEditRecordStateIndex.ExistingRecord

			Me.SavingParentRecord = False

		End If

		If ShowBaseTabControl = True Then
		End If

		DirtyReset()

		bObj = Nothing

		' Send any messages
		If mnMessageID <> Nothing Then
			If BusinessObject.SysArgs.ObjectEvents IsNot Nothing Then
                BusinessObject.SysArgs.ObjectEvents.SendMessage(mnMessageID, Id.ToString())
            End If
        End If

		Return True

	End Function

	''' <summary>
	''' Set focus to first control.
	''' </summary>
	''' <param name="override">Set the 1st focus control even if it has already been set.
	''' </param>
	Public Overloads Sub FirstFocusSet(ByVal override As Boolean)
		'Used to set the first focus to any control

        Try
            ' Without override, focus is set only once per form.
            If mbFirstFocusSet = False Or override = True Then
                mbFirstFocusSet = True
                TxtReportTitle.Focus()
            End If
        Catch
        End Try

	End Sub

    ''' <summary>
    ''' Check every field in UI for compliance with the rules.
    ''' </summary>
    ''' <returns>Collection of validation errors; 
    ''' SUCCESS or Error with FieldName (name of field that might need changing before
    ''' it is re-validated) and ErrMessage.</returns>
    Public Function UIHasErrors() As IMethodResult

        ' Old error marks are cleared first, so only the current errors show.
        ErrorsClear()

        If BusinessObject Is Nothing Then
            Return New MethodResult(IMethodResult.MethodResultStatus.[Error], "Business Object not set.")
        End If

        ' Always ensure that all UI data is collected into the business object, this
        ' action ensures that all values are parsed correctly (parsers etc)! No mismatches 
        ' allowed to slide!
        GetUIData()

        Dim listErrResults As List(Of IValidateRecordResult)

        listErrResults = BusinessObject.ValidateRecord()

        ' Iterate thru and associate any error controls
        AddErrorsToUI(listErrResults)

        ' An empty list means success.
        If listErrResults.Count > 0 Then
            ' Pass the 'results' back; no results = success, everything is fine
            Return New MethodResult(listErrResults)
        End If

        ' There were no errors, simply return success
        Return New MethodResult(IMethodResult.MethodResultStatus.Success)

    End Function

#End Region

#Region "Control Events"

    Private Sub DataBoundControlsInit()
        ' AddDataBoundControl() links a databound control to its datasource property
        ' and also marks as a dirtyvalue when the control value changes.

        AddDataBoundControl(TxtReportTitle, "ReportTitle")

    End Sub

#Region "ReportTitle"

    Private Sub TxtReportTitle_EditValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtReportTitle.EditValueChanged
        Try
            DirtyChanged()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub TxtReportTitle_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtReportTitle.Validated
        ' Validation reruns each time the title editor loses focus, which also copies the UI into
        ' the business object.
        UIHasErrors()
    End Sub

#End Region

#End Region

#Region "Tabs"

    Private Sub XtraTabCtrlBase_SelectedPageChanged(sender As Object, e As DevExpress.XtraTab.TabPageChangedEventArgs) Handles XtraTabCtrlBase.SelectedPageChanged
        Try
            BaseTabsRefresh()
        Catch ex As Exception
            mSysArgs.ShowErr(Me.Name & "." & System.Reflection.MethodBase.GetCurrentMethod().Name, ex)
        End Try

    End Sub

    Private Sub BaseTabsRefresh()

        If ShowBaseTabControl = True Then
            Dim tabPageName As String = XtraTabCtrlBase.SelectedTabPage.Name
        End If

    End Sub

    Private Sub BaseTabsClose()
    End Sub

#End Region

#Region "System events"

    Private Sub objObjectEvents_evtObjectChanged(ObjectType As String, Action As IObjectEvents.zalbeRexAction, Values As Object) Handles objObjectEvents.evtObjectChanged
        Try
            Select Case ObjectType
                Case "ReportCriteriaControl"
                    Select Case Action
                        Case IObjectEvents.zalbeRexAction.DeleteRecord
                            ' One or more object(s) deleted, is one of them this one?

                            If TypeOf Values Is System.Collections.IList Then
                                ' The delete payload is either a list of Guids or a single Guid. A
                                ' boxed Guid Id matches only an equal Guid.
                                For Each thisValue As Guid In CType(Values, List(Of Guid))
                                    If thisValue.Equals(Me.Id) Then
                                        ' yes, close the form
                                        Me.Close()
                                        Return
                                    End If
                                Next
                            ElseIf CType(Values, Guid).Equals(Me.Id) Then
                                'This is the one, so...
                                Me.Close()
                            End If

                        ' Any Closed action for this object type closes the form, whatever its Id.
                        Case IObjectEvents.zalbeRexAction.Closed
                            Me.Close()
                    End Select
            End Select

        Catch ex As Exception
            mSysArgs.ShowErr(Me, Me.GetType().Name & " ." & System.Reflection.MethodBase.GetCurrentMethod().Name, ex)
        End Try
    End Sub

    Private Sub objObjectEvents_evtSendMessage(msgId As Long, Message As Object) Handles objObjectEvents.evtSendMessage
        ' Messages are received but none are acted on.
        Select Case msgId
            Case Else

        End Select
    End Sub

#End Region

#Region " Private Code"

    ' ReSharper disable once UnusedMember.Local
    Private Overloads Sub FirstFocusSet()
        FirstFocusSet(False)
    End Sub

    ''' <summary>
    ''' Validate the form, indicate any errors to the user and optionally focus the 
    ''' 1st control in error.
    ''' </summary>
    ''' <returns></returns>
    Private Function FormIsValid() As IMethodResult

        If BusinessObject Is Nothing Then
            Return New MethodResult(IMethodResult.MethodResultStatus.[Error], "Business Object not set.")
        End If

        Return UIHasErrors()

    End Function

    ''' <summary>
    ''' Get all values from the UI into the busines object(s).
    ''' </summary>
    ''' <remarks></remarks>
	Private Sub GetUIData()

        ' Writes back the timestamp the form captured at open, not the one just re-read, so the
        ' save is checked against the version the user started from. CreatedDateTime is never
        ' written back.
        With BusinessObject
            .ID = Id
            .ReportTitle = ReportTitle
            .DeletedDate = DeletedDate
            .ConcurTimeStamp = ConcurTimeStamp
            .DateLastModified = DateLastModified
        End With

    End Sub
    ''' <summary>
    ''' Load data from the busisness object(s) into the UI.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetUIData()

        With BusinessObject
            Id = .ID
            ReportTitle = .ReportTitle
            CreatedDateTime = .CreatedDateTime
            DeletedDate = .DeletedDate
			ConcurTimeStamp = .ConcurTimeStamp
			DateLastModified = .DateLastModified
		End With

	End Sub

    ''' <summary>
    ''' cancel is True when the record could not be opened.
    ''' </summary>
    Private Sub ReportCriteriaControlEdit_DoOpenRecord(ByVal id As Object, ByRef cancel As Boolean) Handles MyBase.DoOpenRecord
        ' ID is always a Guid

        cancel = Me.OpenRecord(CType(id, Guid)) = False

    End Sub

    Private Sub ReportCriteriaControlEdit_DoSaveRecord(ByRef cancel As Boolean) Handles MyBase.DoSaveRecord

        Try

            ' cancel is True when the save failed. The error has already been shown.
            cancel = Me.SaveRecord() = False

        Catch ex As Exception
            cancel = True
            mSysArgs.ShowErr(System.Reflection.MethodBase.GetCurrentMethod().Name, ex)
        End Try

    End Sub

    Private Sub ReportCriteriaControlEdit_AddButtonClicked(ByRef cancel As Boolean) Handles MyBase.AddButtonClicked
        Me.AddNew()
    End Sub

    Private Sub ReportCriteriaControlEdit_SaveButtonClicked(ByRef cancel As Boolean) Handles MyBase.SaveButtonClicked

        Try
			' If the SaveRecord() does not work exit.
			If Not Me.SaveRecord Then Exit Sub
			' The form closes only after a successful save, and only when SaveClosesForm is set.
			If Me.SaveClosesForm Then Me.Close()
		Catch ex As Exception
			mSysArgs.ShowErr(System.Reflection.MethodBase.GetCurrentMethod().Name, ex)
		End Try

	End Sub
	Private Sub ReportCriteriaControlEdit_CancelButtonClicked(ByRef cancel As Boolean) Handles MyBase.CancelButtonClicked
		Try
			Me.Close()
		Catch ex As Exception
			mSysArgs.ShowErr(System.Reflection.MethodBase.GetCurrentMethod().Name, ex)
		End Try

	End Sub

#Region " Private variables"

    Private mListSource As IFormListHelper      ' Optional List-Helper for FK fields.

    ' True if first focus for this form set yet, else false.
    Private mbFirstFocusSet As Boolean

    ' This can be of any type.
    Private mKeyValue As Object

    ' The old -- original value
    Private mOldKeyValue As Object

    Private mnMessageID As Integer

    Private mdteCreatedDateTime As DateTime

    Private mdteDeletedDate As DateTime

    Private mwConcurTimeStamp() As Byte

    Private mdteDateLastModified As DateTime

#End Region

#End Region

#Region "Data-bound properties"
	' (overrides in BaseForm.vb)
	Private mID As Object 'Record ID
	Public Overrides Property Id() As Object
		Get
			Return mID
		End Get
		Set(ByVal Value As Object)
			mID = Value
		End Set
	End Property

#End Region

End Class
