' Provides an edit form for one EmailBacklog record, moving values between six data-bound controls
' and the business object. Opening runs through OpenForm or DoOpenRecord into OpenRecord, where id
' 0 starts a new record and any other id loads one; the values are then shown, defaults are
' applied to new records, Id and OldId are set, the dirty state is reset and validation runs.
' Saving validates first, re-reads an existing record by OldId, copies the control values into it,
' saves, and then adopts the saved ID. The form adds itself to Application.Forms when built and
' removes itself once closed, and closes itself when object events report its record deleted or
' all records removed.
Imports DevExpress.XtraTab
Imports Torvovia.Core
Imports Torvovia.Interfaces

Public Class EmailBacklogEdit : Inherits BaseForms.BaseEditForm

#Region "Form level variables"
    ''' <summary>
    ''' List helper passed to the constructors; NewCommon stores it and FormClosed clears it.
    ''' </summary>
    Private mListSource As IFormListHelper
    ''' <summary>
    ''' Becomes True after FirstFocusSet has moved focus, so later calls without override leave
    ''' focus where it is.
    ''' </summary>
    Private mbFirstFocusSet As Boolean
    ''' <summary>
    ''' Backing store for Id: 0 while a new record is open, replaced by the saved object's ID after
    ''' a save; also compared against deleted keys in evtObjectChanged.
    ''' </summary>
    Private mKeyValue As Object
    ''' <summary>
    ''' Key the record was opened or last saved with; SaveRecord re-reads an existing record by this
    ''' value before writing.
    ''' </summary>
    Private mOldKeyValue As Object
    ''' <summary>
    ''' When nonzero, a successful SaveRecord sends this message id together with the record Id
    ''' through ObjectEvents.
    ''' </summary>
    Private mnMessageId As Integer
#End Region

#Region "Form Events"
    ''' <summary>
    ''' AddNew quietly does nothing when CanIMoveOn refuses; cancel is never set here.
    ''' </summary>
    Private Sub EmailBacklogEdit_AddButtonClicked(ByRef cancel As Boolean) Handles Me.AddButtonClicked
        AddNew()
    End Sub


    ''' <summary>
    ''' The form closes only when SaveRecord returns True and SaveClosesForm is set; on False the
    ''' errors have already been shown and the form stays open.
    ''' </summary>
    Private Sub EmailBacklogEdit_SaveButtonClicked(ByRef cancel As Boolean) Handles Me.SaveButtonClicked
        Try
            If SaveRecord() Then
                If SaveClosesForm Then
                    Me.Close()
                End If
            End If
        Catch ex As Exception
            Me.mSysArgs.ShowErr(System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    Private Sub EmailBacklogEdit_CancelButtonClicked(ByRef cancel As Boolean) Handles Me.CancelButtonClicked
        Try
            Me.Close()
        Catch ex As Exception
            Me.mSysArgs.ShowErr(System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    ''' <summary>
    ''' The id is cast to Integer, so 0 opens a blank new record; cancel is True when OpenRecord
    ''' reports failure.
    ''' </summary>
    Private Sub EmailBacklogEdit_DoOpenRecord(ByVal id As Object, ByRef cancel As Boolean) Handles Me.DoOpenRecord
        cancel = Not Me.OpenRecord(CType(id, Integer))
    End Sub

    Private Sub EmailBacklogEdit_DoSaveRecord(ByRef cancel As Boolean) Handles Me.DoSaveRecord
        Try
            ' Cancel is set when SaveRecord returns False or throws.
            cancel = Not Me.SaveRecord()
        Catch ex As Exception
            cancel = True
            Me.mSysArgs.ShowErr(System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Icon comes from the object image named after the EmailBacklog type; any failure is swallowed
    ''' and the form keeps its current icon.
    ''' </summary>
    Private Sub EmailBacklogEdit_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            Me.Icon = ObjectImageManager.IconFromBitmap(CType(ObjectImageManager.LoadObjectImage(GetType(EmailBacklog).Name), Bitmap))
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Passing True forces focus onto the date field even if it was already set once.
    ''' </summary>
    Private Sub EmailBacklogEdit_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Shown
        Try
            Me.FirstFocusSet(True)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Raised only when the Id value actually changes, so tabs are not refreshed for a repeated
    ''' value.
    ''' </summary>
    Private Sub EmailBacklogEdit_IdChanged(ByVal value As Object) Handles Me.IdChanged
        Try
            Me.BaseTabsRefresh()
        Catch ex As Exception
            Me.mSysArgs.ShowErr(Me.Name & "." & System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    ''' <summary>
    ''' When CanIMoveOn refuses, closing is cancelled and FormClosingCancel is flagged; otherwise
    ''' BaseTabsClose runs before the form goes.
    ''' </summary>
    Private Sub EmailBacklogEdit_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            If Not Me.CanIMoveOn() Then
                Me.FormClosingCancel = True
                e.Cancel = True
                Exit Sub
            End If
            e.Cancel = False
            Me.BaseTabsClose()
        Catch ex As Exception
            Me.mSysArgs.ShowErr(Me.Name & "." & System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)
        End Try
    End Sub


#Region "New"
    ''' <summary>
    ''' Falls back to the shared SysArgsCommon, with no list helper.
    ''' </summary>
    Public Sub New()
        Me.New(BaseBusinessClass.SysArgsCommon, Nothing)
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments)
        Me.New(sysArgs, Nothing)
    End Sub

    Public Sub New(ByVal businessObject As EmailBacklog)
        Me.New(businessObject, Nothing)
    End Sub

    ''' <summary>
    ''' InitializeComponent must run before NewCommon, because DataBoundControlsInit registers
    ''' controls that it creates.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal listSource As IFormListHelper)
        MyBase.New()
        Me.InitializeComponent()
        Me.NewCommon(sysArgs, listSource)
    End Sub

    Public Sub New(ByVal businessObject As EmailBacklog, ByVal listSource As IFormListHelper)
        MyBase.New()
        Me.InitializeComponent()
        ' businessObject becomes the data object, and NewCommon takes its SysArgs.
        If businessObject Is Nothing Then Throw New ArgumentNullException("businessObject", "businessObject is null.")
        Me.DataObject = businessObject
        Me.NewCommon(businessObject.SysArgs, listSource)
    End Sub

    ''' <summary>
    ''' Requires sysArgs. A DataObject is only created when none is set, so an object given to the
    ''' businessObject constructor is kept.
    ''' </summary>
    Private Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal listSource As IFormListHelper)
        'If we really want a base class we need to instantiate it in New here.
        'However we do not do that here, we do it in the calling Forms New, this allows us to pass parameters to the base.
        'So don't add the instantiation here like you would if we want base classes.

        If sysArgs Is Nothing Then Throw New ArgumentNullException("sysArgs", "sysArgs is null.")
        Me.mSysArgs = sysArgs
        Me.mListSource = listSource
        If Me.DataObject Is Nothing Then Me.DataObject = New EmailBacklog(sysArgs)

        Me.DataBoundControlsInit()
        Application.Forms.Add(Me) 'For ObjectEvents to Locate Forms and pick up locks before closing the App (Db has to less the form to release the locks)
    End Sub

    ''' <summary>
    ''' Drops the held references; OpenForm also calls this directly when opening fails.
    ''' </summary>
    Private Sub EmailBacklogEdit_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        Me.objObjectEvents = Nothing
        Me.mListSource = Nothing
        Me.mSysArgs = Nothing
        Application.Forms.Remove(Me) 'For ObjectEvents to Locate Forms and pick up locks before closing the App (Db has to less the form to release the locks)
    End Sub
#End Region

#End Region

#Region "Properties and Events"
    Public Event IdChanged(ByVal value As Object)

    ''' <summary>
    ''' Returns Nothing when DataObject holds something other than an EmailBacklog, which callers
    ''' such as IsNew and UiHasErrors check for.
    ''' </summary>
    <ComponentModel.Browsable(False)> _
    Public Property BusinessObject() As EmailBacklog
        Get
            If TypeOf Me.DataObject Is EmailBacklog Then Return CType(Me.DataObject, EmailBacklog)
            Return Nothing
        End Get
        Set(ByVal bo As EmailBacklog)
            Me.DataObject = bo
        End Set
    End Property

    <ComponentModel.Browsable(False)> _
    Public Property MessageId() As Integer
        Get
            Return Me.mnMessageId
        End Get
        Set(ByVal value As Integer)
            Me.mnMessageId = value
        End Set
    End Property

    ''' <summary>
    ''' Object.Equals treats Nothing and Nothing as equal and compares boxed values, so setting 5
    ''' twice raises IdChanged once.
    ''' </summary>
    Public Overrides Property Id() As Object
        Get
            Return Me.mKeyValue
        End Get
        Set(ByVal value As Object)
            ' This is an attempt to prevent unnecessary SQL calls
            Dim bPropertyChanged As Boolean = Not Object.Equals(Me.mKeyValue, value)

            Me.mKeyValue = value

            ' So not call more often than necessary
            If bPropertyChanged Then
                RaiseEvent IdChanged(value)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Converts the control's EditValue straight to Date, with no fallback like the string
    ''' properties have.
    ''' </summary>
    Public Property DateEmailed() As Date
        Get
            Return Me.DtpDateEmailed.EditValue
        End Get
        Set(ByVal value As Date)
            Me.DtpDateEmailed.EditValue = value
        End Set
    End Property

    ''' <summary>
    ''' The getter returns "" when the conversion throws; the setter writes "" for Nothing or empty
    ''' input. ToAddress, Subject and Body follow the same pattern.
    ''' </summary>
    Public Property FromAddress() As String
        Get
            Try
                Return CStr(Me.MEdtFromAddress.EditValue)
            Catch
                Return ""
            End Try
        End Get
        Set(ByVal value As String)
            If String.IsNullOrEmpty(value) Then
                Me.MEdtFromAddress.EditValue = ""
            Else
                Me.MEdtFromAddress.EditValue = value
            End If
        End Set
    End Property

    Public Property ToAddress() As String
        Get
            Try
                Return CStr(Me.MEdtToAddress.EditValue)
            Catch
                Return ""
            End Try
        End Get
        Set(ByVal value As String)
            If String.IsNullOrEmpty(value) Then
                Me.MEdtToAddress.EditValue = ""
            Else
                Me.MEdtToAddress.EditValue = value
            End If
        End Set
    End Property

    Public Property Subject() As String
        Get
            Try
                Return CStr(Me.MEdtSubject.EditValue)
            Catch
                Return ""
            End Try
        End Get
        Set(ByVal value As String)
            If String.IsNullOrEmpty(value) Then
                Me.MEdtSubject.EditValue = ""
            Else
                Me.MEdtSubject.EditValue = value
            End If
        End Set
    End Property

    Public Property Body() As String
        Get
            Try
                Return CStr(Me.MEdtBody.EditValue)
            Catch
                Return ""
            End Try
        End Get
        Set(ByVal value As String)
            If String.IsNullOrEmpty(value) Then
                Me.MEdtBody.EditValue = ""
            Else
                Me.MEdtBody.EditValue = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Returns 0 when the EditValue cannot be converted with CInt, for example empty or non-numeric
    ''' text.
    ''' </summary>
    Public Property EmailBacklogStatus() As Integer
        Get
            Try
                Return CInt(Me.TxtEmailBacklogStatus.EditValue)
            Catch
                Return 0
            End Try
        End Get
        Set(ByVal value As Integer)
            Me.TxtEmailBacklogStatus.EditValue = value
        End Set
    End Property

    ''' <summary>
    ''' These auto-properties have no control behind them. SetUiData fills all three from the
    ''' object, but GetUiData only writes DeletedDate and ConcurTimeStamp back.
    ''' </summary>
    Public Property DeletedDate() As Date
    Public Property CreatedDateTime() As Date
    Public Property ConcurTimeStamp() As Byte()
    ''' <summary>
    ''' Set together with Id by OpenRecord and after each save; it is read as the key for the
    ''' pre-save re-read.
    ''' </summary>
    Public Property OldId() As Object
        Get
            Return Me.mOldKeyValue
        End Get
        Set(ByVal oldValue As Object)
            Me.mOldKeyValue = oldValue
        End Set
    End Property

#End Region

#Region "Public Methods"
    ''' <summary>
    ''' Called by OpenRecord before SetUiData, so any list sources filled here exist before values
    ''' are assigned.
    ''' </summary>
    Public Sub LoadListControls()

    End Sub

    ''' <summary>
    ''' Opens with an empty default list, so a new record gets no defaults applied.
    ''' </summary>
    Public Overloads Sub OpenForm(ByVal id As Integer)
        Me.OpenForm(id, New List(Of DefaultValue))
    End Sub
    ''' <summary>
    ''' DefaultValues must be stored before OpenRecord, since ApplyDefaultValues runs inside it for
    ''' id 0. When opening fails, the form is closed and the FormClosed cleanup runs directly
    ''' instead of showing the form.
    ''' </summary>
    Public Overloads Sub OpenForm(ByVal id As Integer, ByVal defaultValues As List(Of DefaultValue))
        Me.DefaultValues = defaultValues
        If Not Me.OpenRecord(id) Then
            Me.Close()
            EmailBacklogEdit_FormClosed(Me, New FormClosedEventArgs(CloseReason.None))
            Exit Sub
        End If
        Me.BaseTabsRefresh()
        Me.Show()
    End Sub

    ''' <summary>
    ''' CanIMoveOn runs first so the current record's pending edits are dealt with before
    ''' OpenRecord(0) replaces it.
    ''' </summary>
    Public Sub AddNew()
        If Not Me.CanIMoveOn() Then Exit Sub
        If Not Me.OpenRecord(0) Then Exit Sub

        'Probably a normal thing to want to do, but you can override it if you want.
        Me.DirtyReset()
        Me.FirstFocusSet(True)
    End Sub

    ''' <summary>
    ''' Id 0 calls AddNew on DataObject and marks the record new; otherwise the record is loaded. If
    ''' loading fails, the state becomes NoRecord, the error is shown and False is returned with the
    ''' controls untouched.
    ''' </summary>
    Public Overloads Function OpenRecord(ByVal value As Integer) As Boolean
        If Me.DataObject Is Nothing Then Throw New NullReferenceException("DataObject is not set, call Init first!")

        If value = 0 Then
            Me.DataObject.AddNew()
            Me.BaseEditRecordState = BaseForms.BaseEditForm.BaseEditRecordStateIndex.NewRecord
        Else
            Dim result As IMethodResult = Me.BusinessObject.OpenRecord(value)
            If result.Result = IMethodResult.MethodResultStatus.Good Then
                Me.BaseEditRecordState = BaseForms.BaseEditForm.BaseEditRecordStateIndex.ExistingRecord
            Else
                Me.BaseEditRecordState = BaseForms.BaseEditForm.BaseEditRecordStateIndex.NoRecord
                Me.mSysArgs.ShowErr(Me, result)
                Return False
            End If
        End If

        ' Copied before SetUiData, which also sets it from the same object.
        Me.CreatedDateTime = Me.BusinessObject.CreatedDateTime
        Me.LoadListControls()
        Me.SetUiData()

        ' Defaults apply only to new records, and after SetUiData, so they overwrite the blank
        ' values just shown.
        If Me.BaseEditRecordState = BaseForms.BaseEditForm.BaseEditRecordStateIndex.NewRecord Then
            Me.ApplyDefaultValues(Me)
        End If

        ' Setting Id raises IdChanged when it differs. OldId keeps the opened key for SaveRecord's
        ' re-read.
        Me.Id = value
        Me.OldId = value

        ' Resetting dirty after filling the controls keeps the loaded values from counting as user
        ' edits; UiHasErrors then marks invalid fields right away.
        Me.DirtyReset()
        Me.UiHasErrors()

        Return True
    End Function

    ''' <summary>
    ''' False when no EmailBacklog is attached; otherwise the business object decides.
    ''' </summary>
    Public Overrides Function IsNew() As Boolean 'This form
        If BusinessObject Is Nothing Then Return False
        Return Me.BusinessObject.IsNew
    End Function

    Public Overrides Function SaveRecord() As Boolean
        'This will SaveRecord
        'If SaveRecord fails (or the record is not valid), it return false and display the errors
        Dim IsValid As IMethodResult = Me.FormIsValid()
        If IsValid.Result <> IMethodResult.MethodResultStatus.Good Then
            Me.mSysArgs.ShowErr(Me, IsValid)
            Return False
        End If

        With Me.BusinessObject
            ' The re-read must precede GetUiData, so the freshly read record gets the user's
            ' control values copied over it before saving.
            If Not .IsNew Then
                'Re-Read this EmailBacklogEdit just before we save it.  Example: If the user has walked away for 2 hours and came back and did a save, this Update may fail because someone else has locked this EmailBacklogEdit.
                IsValid = .OpenRecord(Me.OldId)
                If IsValid.Result <> IMethodResult.MethodResultStatus.Good Then
                    Me.mSysArgs.ShowErr(Me, IsValid)
                    Return False
                End If
            End If

            Me.GetUiData()
            ' With no changes, saving is skipped, but the dirty state is still reset and True is
            ' returned.
            If .HasChanges Then
                IsValid = .SaveRecord()
                ' Concurrency conflicts return False; ErrorCanOfferReOpenForm asks the user; every
                ' other non-Good status shows the error and returns False.
                Select Case IsValid.Result
                    Case IMethodResult.MethodResultStatus.OptimisticConcurrencyMultipleUsers 'Optimistic Concurrency Error
                        Me.mSysArgs.ShowErr(Me, IsValid)
                        Return False
                    Case IMethodResult.MethodResultStatus.ErrorCanOfferReOpenForm 'Optimistic Concurrency Error
                        Dim answer As DialogResult = Me.MessageBoxShow(IsValid.ErrorMessage & vbNewLine & "Re-open this record now?", Me.Text, MessageBoxButtons.OKCancel, MessageBoxIcon.Question)
                        If answer = Windows.Forms.DialogResult.OK Then
                            ' Built from mSysArgs only, so the new window gets its own
                            ' EmailBacklog and opens the current Id from storage.
                            Dim newWindow As New EmailBacklogEdit(Me.mSysArgs)
                            newWindow.OpenForm(CType(Me.Id, Integer))
                            newWindow.Text = "Re-opened: " & newWindow.Text
                            newWindow = Nothing
                        Else
                            Return False
                        End If
                    Case Is <> IMethodResult.MethodResultStatus.Good
                        Me.mSysArgs.ShowErr(Me, IsValid)
                        Return False
                End Select

                Me.SavingParentRecord = True 'Don't trigger DirtyChanged during save event
                ' After saving a new record, Id moves from 0 to the object's ID, for example 0 to
                ' 42, raising IdChanged, and OldId becomes 42 for the next save's re-read.
                Me.Id = .ID
                Me.OldId = CType(Me.Id, Integer)
                Me.ConcurTimeStamp = .ConcurTimeStamp
                Me.BaseEditRecordState = BaseForms.BaseEditForm.BaseEditRecordStateIndex.ExistingRecord
                Me.SavingParentRecord = False
            End If

            Dim strLabelText As String
            ' strLabelText is cleared only when the base tab control is shown.
            If Me.ShowBaseTabControl Then
                strLabelText = String.Empty
            End If

            Me.DirtyReset()
        End With

        ' VB treats any nonzero Integer as True here, so MessageId 0 sends nothing; no message
        ' goes out either when ObjectEvents is Nothing.
        If Me.mnMessageId Then
            If Me.BusinessObject.SysArgs.ObjectEvents IsNot Nothing Then
                Me.BusinessObject.SysArgs.ObjectEvents.SendMessage(CLng(Me.mnMessageId), Me.Id.ToString)
            End If
        End If
        Return True
    End Function

    ''' <summary>
    ''' Runs when first called or when override is True; FirstFocusSet() passes False and Shown and
    ''' AddNew pass True.
    ''' </summary>
    Public Sub FirstFocusSet(ByVal override As Boolean)
        Try
            If Not Me.mbFirstFocusSet Or override Then
                Me.mbFirstFocusSet = True
                Me.DtpDateEmailed.Focus()
            End If
        Catch ex As Exception
            'Catch and ignore exceptions related to a form control not being focusable
        End Try
    End Sub

    ''' <summary>
    ''' Clears old error markers, copies the controls into the object so validation sees the
    ''' on-screen values, and marks each failure on the UI. It returns a result built from the
    ''' failure list, or Good when the list is empty.
    ''' </summary>
    Public Function UiHasErrors() As IMethodResult
        Me.ErrorsClear()
        If BusinessObject Is Nothing Then Return New MethodResult(IMethodResult.MethodResultStatus.BadParameter, "Business Object not set.")
        Me.GetUiData()
        Dim validateResult As List(Of IValidateRecordResult) = Me.BusinessObject.ValidateRecord
        Me.AddErrorsToUI(validateResult)
        If validateResult.Count > 0 Then Return New MethodResult(validateResult)
        Return New MethodResult(IMethodResult.MethodResultStatus.Good)
    End Function
#End Region


#Region "Data Control Initialization"
    ''' <summary>
    ''' Each control is registered under the field name it edits in the database.
    ''' </summary>
    Private Sub DataBoundControlsInit()
        'BaseEdit field name in the database
        Me.AddDataBoundControl(Me.DtpDateEmailed, "DateEmailed")
        Me.AddDataBoundControl(Me.MEdtFromAddress, "FromAddress")
        Me.AddDataBoundControl(Me.MEdtToAddress, "ToAddress")
        Me.AddDataBoundControl(Me.MEdtSubject, "Subject")
        Me.AddDataBoundControl(Me.MEdtBody, "Body")
        Me.AddDataBoundControl(Me.TxtEmailBacklogStatus, "EmailBacklogStatus")
    End Sub
#End Region


#Region "UI Control Events"
    ''' <summary>
    ''' Every edit marks the form dirty; the Validated handlers re-run UiHasErrors so error markers
    ''' update as the user leaves each field.
    ''' </summary>
    Private Sub DtpDateEmailed_EditValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DtpDateEmailed.EditValueChanged
        Try
            Me.DirtyChanged()
        Catch ex As Exception
            Me.mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub
    ''' <summary>
    ''' Hands the popup to UIHelper before the calendar opens.
    ''' </summary>
    Private Sub DtpDateEmailed_Popup(ByVal sender As Object, ByVal e As EventArgs) Handles DtpDateEmailed.Popup
        UIHelper.DateEditPopUpConvertNullDateToNow(sender, e)
    End Sub

    Private Sub DtpDateEmailed_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DtpDateEmailed.Validated
        Me.UiHasErrors()
    End Sub


    ''' <summary>
    ''' Same dirty and validate pair as the date field, repeated for the from, to, subject, body and
    ''' status controls.
    ''' </summary>
    Private Sub MEdtFromAddress_EditValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MEdtFromAddress.EditValueChanged
        Try
            Me.DirtyChanged()
        Catch ex As Exception
            Me.mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub
    Private Sub MEdtFromAddress_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MEdtFromAddress.Validated
        Me.UiHasErrors()
    End Sub

    Private Sub MEdtToAddress_EditValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MEdtToAddress.EditValueChanged
        Try
            Me.DirtyChanged()
        Catch ex As Exception
            Me.mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub
    Private Sub MEdtToAddress_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MEdtToAddress.Validated
        Me.UiHasErrors()
    End Sub

    Private Sub MEdtSubject_EditValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MEdtSubject.EditValueChanged
        Try
            Me.DirtyChanged()
        Catch ex As Exception
            Me.mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub
    Private Sub MEdtSubject_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MEdtSubject.Validated
        Me.UiHasErrors()
    End Sub

    Private Sub MEdtBody_EditValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MEdtBody.EditValueChanged
        Try
            Me.DirtyChanged()
        Catch ex As Exception
            Me.mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub
    Private Sub MEdtBody_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MEdtBody.Validated
        Me.UiHasErrors()
    End Sub

    Private Sub TxtEmailBacklogStatus_EditValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtEmailBacklogStatus.EditValueChanged
        Try
            Me.DirtyChanged()
        Catch ex As Exception
            Me.mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub
    Private Sub TxtEmailBacklogStatus_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtEmailBacklogStatus.Validated
        Me.UiHasErrors()
    End Sub
#End Region


#Region "Form Base Class Method Overrides"
    ''' <summary>
    ''' Switching tab pages runs BaseTabsRefresh, the same as an Id change.
    ''' </summary>
    Private Sub XtraTabCtrlBase_SelectedPageChanged(ByVal sender As Object, ByVal e As DevExpress.XtraTab.TabPageChangedEventArgs) Handles XtraTabCtrlBase.SelectedPageChanged
        Try
            Me.BaseTabsRefresh()
        Catch ex As Exception
            Me.mSysArgs.ShowErr(Me.Name & "." & System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    ''' <summary>
    ''' SelectedTabPage is read only when the base tab control is shown.
    ''' </summary>
    Private Sub BaseTabsRefresh()
        If Me.ShowBaseTabControl Then
            Dim TabPageName As String = Me.XtraTabCtrlBase.SelectedTabPage.Name
        End If
    End Sub

    ''' <summary>
    ''' Runs from FormClosing only after CanIMoveOn has allowed the close.
    ''' </summary>
    Private Sub BaseTabsClose()
        'Perform tasks such as saving or releasing the objects
    End Sub

    ''' <summary>
    ''' For a new record, CreatedDateTime is first set to Now. Only notices for the "EmailBacklog"
    ''' type are handled, and only Deleted and RemoveAll act.
    ''' </summary>
    Private Sub objObjectEvents_evtObjectChanged(ByVal objectType As String, ByVal action As IObjectEvents.zalbeRexAction, ByVal values As Object) Handles objObjectEvents.evtObjectChanged
        Try
            If Me.IsNew Then 'This should stop the error when closing the form due to pressing <esc> on a new record.
                Me.CreatedDateTime = Now
            End If

            Select Case objectType
                Case "EmailBacklog" 'My own table or object
                    Select Case action
                        Case Interfaces.IObjectEvents.zalbeRexAction.Deleted
                            ' A list of keys closes the form if any key equals this form's key; a
                            ' single value is cast to Integer and compared, so values 7 with key 7
                            ' closes it.
                            If TypeOf (values) Is IList Then
                                If CType(values, List(Of Object)).Any(Function(thisId) mKeyValue.Equals(thisId)) Then
                                    Me.Close()
                                End If
                            Else
                                Dim nvalue As Integer = CType(values, Integer)
                                If mKeyValue.Equals(nvalue) Then
                                    Me.Close()
                                End If
                            End If

                        ' A RemoveAll notice for this type closes the form, whatever the key.
                        ' FormClosing can still keep it open through CanIMoveOn.
                        Case Interfaces.IObjectEvents.zalbeRexAction.RemoveAll
                            Me.Close()
                    End Select
            End Select

        Catch ex As Exception
            Me.mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & System.Reflection.MethodInfo.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Messages sent through ObjectEvents get no handling on this form.
    ''' </summary>
    Private Sub objObjectEvents_evtSendMessage(ByVal messageId As Long, ByVal message As Object) Handles objObjectEvents.evtSendMessage

    End Sub

    ''' <summary>
    ''' Moves focus only if it has never been set, since override is False.
    ''' </summary>
    Private Sub FirstFocusSet()
        Me.FirstFocusSet(False)
    End Sub

    ''' <summary>
    ''' Returns BadParameter when no EmailBacklog is attached; otherwise it relies on UiHasErrors,
    ''' which also refreshes the error markers.
    ''' </summary>
    Private Function FormIsValid() As IMethodResult
        If BusinessObject Is Nothing Then Return New MethodResult(IMethodResult.MethodResultStatus.BadParameter, "Business Object not set.")
        Return Me.UiHasErrors()
    End Function

    ''' <summary>
    ''' Copies control and property values into the business object; CreatedDateTime is not written
    ''' back.
    ''' </summary>
    Private Sub GetUiData()
        Dim bo As EmailBacklog = Me.BusinessObject
        bo.DateEmailed = Me.DateEmailed
        bo.FromAddress = Me.FromAddress
        bo.ToAddress = Me.ToAddress
        bo.Subject = Me.Subject
        bo.Body = Me.Body
        bo.EmailBacklogStatus = Me.EmailBacklogStatus
        bo.DeletedDate = Me.DeletedDate
        bo.ConcurTimeStamp = Me.ConcurTimeStamp
    End Sub

    ''' <summary>
    ''' Reverse of GetUiData; setting bo to Nothing only clears the local variable, not DataObject.
    ''' </summary>
    Private Sub SetUiData()
        Dim bo As EmailBacklog = Me.BusinessObject
        Me.DateEmailed = bo.DateEmailed
        Me.FromAddress = bo.FromAddress
        Me.ToAddress = bo.ToAddress
        Me.Subject = bo.Subject
        Me.Body = bo.Body
        Me.EmailBacklogStatus = bo.EmailBacklogStatus
        Me.DeletedDate = bo.DeletedDate
        Me.CreatedDateTime = bo.CreatedDateTime
        Me.ConcurTimeStamp = bo.ConcurTimeStamp
        bo = Nothing
    End Sub
#End Region


End Class 'EmailBacklogEdit
