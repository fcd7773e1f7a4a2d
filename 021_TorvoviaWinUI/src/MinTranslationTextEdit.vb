' Edits a single TranslationText record, which holds a find text, a replace text, a translation
' type and an enum-message flag. OpenRecord loads a record, or starts a new one for id 0, and
' copies the model into the controls with SetUiData. SaveRecord validates, reloads the stored
' record by OldId, copies the controls back with GetUiData and saves only when the form is dirty.
' Setting Id raises IdChanged, which refreshes the base tabs. Object events close the form when
' its record is deleted or rolled back, and reload the type combo when translation types change.
' Every constructor needs system arguments and adds the form to Application.Forms, and FormClosed
' removes it again.
Imports System
Imports System.Collections.Generic
Imports System.Reflection
Imports System.String

Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.DXErrorProvider
Imports DevExpress.XtraTab

Imports Torvovia.Core
Imports Torvovia.Core.DapperBusinessObjects
Imports TranslationText = Torvovia.Core.DapperBusinessObjects.TranslationText
Imports Torvovia.Interfaces
Imports Torvovia.Interfaces.Constants

Partial Public Class MinTranslationTextEdit


#Region "Form Events Load / Init / Close / Etc..."

    ''' <summary>
    ''' AddNew makes its own CanIMoveOn check before replacing the current record, so unsaved edits
    ''' are guarded here too; the cancel flag is left as it came in.
    ''' </summary>
    Private Sub TranslationTextEdit_AddButtonClicked(ByRef cancel As Boolean) Handles Me.AddButtonClicked
        AddNew()
    End Sub

    Private Sub TranslationTextEdit_SaveButtonClicked(ByRef cancel As Boolean) Handles Me.SaveButtonClicked
        ' The changed-field list is shown before the save is attempted, so the user sees it even
        ' if SaveRecord then fails validation.
        Try
            'see if any fields changed and show a warning message
            Dim changedFields As Dictionary(Of String, FieldChangedInfo) = Me.BusinessObject.GetChangedFields()
            ' Example: with two changed fields the message is the header line plus two lines of
            ' the form "* Name from old to new", each ending in CrLf.
            If (Not (changedFields Is Nothing) AndAlso (changedFields.Count > 0)) Then
                Dim message As String = String.Format("The following fields have changed: {0}", Microsoft.VisualBasic.ControlChars.CrLf)
                For Each pair As KeyValuePair(Of String, FieldChangedInfo) In changedFields
                    message += String.Format("* {0} from {1} to {2}{3}", _
                        pair.Key, pair.Value.OldValue, pair.Value.NewValue, Microsoft.VisualBasic.ControlChars.CrLf)
                Next
                mSysArgs.ShowErr(Me, message)
            End If
            'If not SaveRecord() Then The record was validated, wrote to the database and the UI display updated.
            If (Not SaveRecord()) Then
                ' SaveRecord has already shown its own error, so the form simply stays open.
                Exit Sub
            End If
            ' SaveClosesForm decides whether a successful save also closes the form.
            If SaveClosesForm Then Me.Close()
        Catch ex As Exception
            mSysArgs.ShowErr(System.Reflection.MethodBase.GetCurrentMethod().Name, ex)
        End Try
    End Sub

    Private Sub TranslationTextEdit_CancelButtonClicked(ByRef cancel As Boolean) Handles Me.CancelButtonClicked
        Try
            Me.Close()
        Catch ex As Exception
            mSysArgs.ShowErr(System.Reflection.MethodBase.GetCurrentMethod().Name, ex)
        End Try
    End Sub

    Private Sub TranslationTextEdit_DoOpenRecord(ByVal recordId As Object, ByRef cancel As Boolean) Handles Me.DoOpenRecord
        ' An id of 0 starts a new record; cancel becomes True only when OpenRecord fails, and it
        ' has already shown the error. CInt throws on a value that is not numeric.
        cancel = Not OpenRecord(CInt(recordId))
    End Sub

    Private Sub TranslationTextEdit_DoSaveRecord(ByRef cancel As Boolean) Handles Me.DoSaveRecord
        Try
            ' Cancel is set on a failed save and on an exception, so the caller never proceeds as
            ' if the record were stored.
            cancel = Not SaveRecord()
        Catch ex As Exception
            cancel = True
            mSysArgs.ShowErr(System.Reflection.MethodBase.GetCurrentMethod().Name, ex)
        End Try
    End Sub

    Private Sub TranslationTextEdit_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            ' A missing or bad image only leaves the default icon; the empty Catch keeps the form
            ' loading.
            Me.Icon = ObjectImageManager.IconFromBitmap(CType(ObjectImageManager.LoadObjectImage(GetType(TranslationText).Name), System.Drawing.Bitmap))
        Catch
        End Try

    End Sub

    Private Sub TranslationTextEdit_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        Try
            ' Passing True forces focus to the find text box even if focus was set before.
            FirstFocusSet(True)
        Catch
        End Try
    End Sub

    Private Sub TranslationTextEdit_IdChanged(ByVal value As Object) Handles Me.IdChanged
        Try
            ' Runs whenever the Id setter sees a real change, including when a new record gets its
            ' key after saving.
            BaseTabsRefresh()
        Catch ex As Exception
            mSysArgs.ShowErr(Me.Name & "." & System.Reflection.MethodBase.GetCurrentMethod().Name, ex)
            Exit Sub
        End Try
    End Sub

    Private Sub TranslationTextEdit_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        Try
            ' Be sure we check everything first
            If Not CanIMoveOn() Then
                ' The base-class flag is set along with e.Cancel, so the base form also knows the
                ' close was refused.
                Me.FormClosingCancel = True
                e.Cancel = True
                Exit Sub
            Else
                ' Tabs are closed only after the close is confirmed; a refused close leaves them
                ' and the status untouched.
                e.Cancel = False
            End If
            ' Only update status after the above. If user cancels close, we must still have correct status!
            ' Close anything else opened for this Form
            BaseTabsClose()
            ' Now the application will close the form
        Catch ex As Exception
            mSysArgs.ShowErr(Me.Name & "." & System.Reflection.MethodBase.GetCurrentMethod().Name, ex)
            Exit Sub
        End Try

    End Sub

#Region "New / Init / Setup"

    ' This routine is used for all but OpenForm
    ' it calls setup routine appropriate to the construct used
    Public Sub New()
        ' With no arguments the shared SysArgsCommon instance is used.
        Me.New(BaseBusinessClass.SysArgsCommon, Nothing)
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments)
        Me.New(sysArgs, Nothing)
    End Sub

    ''' <summary>
    ''' Only the SysArgs of the given object are used to set up the form.
    ''' </summary>
    Public Sub New(ByVal businessObject As TranslationText)
        Me.New(businessObject, Nothing)
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments, listSource As IFormListHelper)
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        NewCommon(sysArgs, listSource)
    End Sub

    Public Sub New(businessObject As TranslationText, ByVal listSource As IFormListHelper)
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        ' The null check runs after InitializeComponent, so the controls exist even when it
        ' throws.
        If businessObject Is Nothing Then Throw New ArgumentNullException("businessObject", "businessObject is null.")
        NewCommon(businessObject.SysArgs, listSource)
    End Sub

    Private Sub NewCommon(ByVal sysArgs As ISystemArguments, listSource As IFormListHelper)
        ' Both constructor paths end here; a missing sysArgs throws before the form is registered.
        If IsNothing(sysArgs) Then Throw New ArgumentNullException("sysArgs", "sysArgs is null.")
        mSysArgs = sysArgs
        mListSource = listSource
        ' Caps the find text at 250 characters in the editor itself.
        TxtFindText.Properties.MaxLength = 250
        ' A blank TranslationText is created only when none is set, so OpenRecord always has an
        ' object to work on.
        If IsNothing(BusinessObject) Then
            BusinessObject = New TranslationText(sysArgs, Nothing)
        End If
        Application.Forms.Add(Me)
    End Sub

    ''' <summary>
    ''' Also called directly by OpenForm when the record cannot be opened, so the form is
    ''' unregistered even though it was never shown.
    ''' </summary>
    Private Sub TranslationTextEdit_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        Me.objObjectEvents = Nothing
        mListSource = Nothing
        mSysArgs = Nothing
        Application.Forms.Remove(Me)
    End Sub

#End Region

#End Region

#Region "Form data"

    Private mListSource As IFormListHelper

    Public Event IdChanged(ByVal value As Object)

    ''' <summary>
    ''' A typed view over the base DapperObject; reading it casts, and setting it stores straight
    ''' into DapperObject.
    ''' </summary>
    Public Shadows Property BusinessObject As TranslationText
        Get
            Return CType(DapperObject, TranslationText)
        End Get
        Set(value As TranslationText)
            DapperObject = value
        End Set
    End Property

    Private mnMessageId As Integer
    ''' <summary>
    ''' When non-zero, SaveRecord sends this message id with the record Id through ObjectEvents
    ''' after every successful save.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> _
    Public Property MessageId() As Integer
        Get
            Return mnMessageId
        End Get
        Set(value As Integer)
            mnMessageId = value
        End Set
    End Property

    'Object Key field
    Private mKeyValue As Object
    ''' <summary>
    ''' Key of the record on screen. Assigning 0 when it is Nothing raises IdChanged, while
    ''' assigning 5 when it is already 5 does not, because Object.Equals compares the boxed values.
    ''' </summary>
    Public Overrides Property Id() As Object
        Get
            Return mKeyValue
        End Get
        Set(value As Object)
            Dim bChanged As Boolean = Not Object.Equals(mKeyValue, value)
            mKeyValue = value
            If bChanged Then
                RaiseEvent IdChanged(value)
            End If
        End Set
    End Property

    Public Property FindText() As String
        Get
            Dim sName As String
            Try
                ' A failed cast returns "" rather than throwing, so callers never see an exception
                ' from this getter.
                sName = CType(Me.TxtFindText.EditValue, String)
            Catch
                sName = ""
            End Try
            Return sName
        End Get
        Set(ByVal value As String)
            ' Nothing and "" both become "" in the control.
            If String.IsNullOrEmpty(value) Then
                Me.TxtFindText.EditValue = ""
            Else
                Me.TxtFindText.EditValue = value
            End If
        End Set
    End Property

    Public Property ReplaceText() As String
        Get
            Dim sName As String
            Try
                ' Same rule as FindText: a failed cast gives "".
                sName = CType(Me.MEdtReplaceText.EditValue, String)
            Catch
                sName = ""
            End Try
            Return sName
        End Get
        Set(ByVal value As String)
            If String.IsNullOrEmpty(value) Then
                Me.MEdtReplaceText.EditValue = ""
            Else
                Me.MEdtReplaceText.EditValue = value
            End If
        End Set
    End Property

    Public Property TranslationTypeId() As Integer
        Get
            ' CInt turns an empty EditValue (Nothing) into 0, which the TranslationType property
            ' treats as "no type, add new".
            Return CInt(CmbTranslationTypeId.EditValue) 'id key
        End Get
        Set(ByVal value As Integer)
            Me.CmbTranslationTypeId.EditValue = value
        End Set
    End Property

    Private _translationType As TranslationType
    ''' <summary>
    ''' Lazily caches one TranslationType and reloads it only when the combo's id differs from the
    ''' cached ID. Example: cached ID 3 and combo 7 calls OpenRecord(7); combo 0 calls AddNew; a
    ''' failed open clears the cache and throws ApplicationException.
    ''' </summary>
    Public ReadOnly Property TranslationType() As TranslationType
        Get
            If _translationType Is Nothing Then
                _translationType = New TranslationType(mSysArgs)
                _translationType.AddNew()
            End If
            With _translationType
                'If the Current ID matches, return the Current object
                If CType(.ID, Integer) = Me.TranslationTypeId Then
                    'Current object is already current, just return it
                Else
                    If Me.TranslationTypeId = 0 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(Me.TranslationTypeId)
                        If result.Result <> IMethodResult.MethodResultStatus.Success Then
                            'If the Requested Record does not exist, Throw an error
                            _translationType = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With

            Return _translationType
        End Get
    End Property

    Private Sub TranslationTypeIdControlLoad()
        ' Fills the combo from ControlLoadsModule with the "All" extra item option; OpenRecord
        ' calls this before SetUiData so the stored id has an item to select.
        ControlLoadsModule.CmbTranslationTypeIdLoad(mSysArgs, Me.CmbTranslationTypeId, addItemIndex.All)
    End Sub

    Private _dteCreatedDateTime As Date
    Public Property CreatedDateTime() As Date
        Get
            Return _dteCreatedDateTime
        End Get
        Set(ByVal value As Date)
            _dteCreatedDateTime = value
        End Set
    End Property

    ''' <summary>
    ''' Goes from the model to the UI and back again in GetUiData, so a save sends the timestamp
    ''' that was loaded and the business object can report Concurrency.
    ''' </summary>
    Private _wConcurTimeStamp As Byte()
    Public Property ConcurTimeStamp() As Byte()
        Get
            Return _wConcurTimeStamp
        End Get
        Set(ByVal value As Byte())
            _wConcurTimeStamp = value
        End Set
    End Property

    Public Property IsEnumMessage() As Boolean
        Get
            Return ChkIsEnumMessage.Checked
        End Get
        Set(ByVal value As Boolean)
            ChkIsEnumMessage.Checked = value
        End Set
    End Property

    ''' <summary>
    ''' Key as last loaded or saved; SaveRecord reopens the stored record by this value before
    ''' copying the controls over it.
    ''' </summary>
    Private mOldKeyValue As Object
    Public Shadows Property OldId() As Object
        Get
            Return mOldKeyValue
        End Get
        Set(value As Object)
            mOldKeyValue = value
        End Set
    End Property

#End Region

#Region "load Listcontrols"

    Public Sub LoadListControls()
        TranslationTypeIdControlLoad()
    End Sub

#End Region

#Region "open form"

    Public Shadows Sub OpenForm(ByVal id As Integer)
        ' Opens with an empty default-value list.
        OpenForm(id, New List(Of DefaultValue))
    End Sub

    Public Shadows Sub OpenForm(ByVal id As Integer, ByVal defaultValues As List(Of DefaultValue))
        ' Defaults are stored first because OpenRecord applies them to new records.
        Me.DefaultValues = defaultValues
        If Not OpenRecord(id) Then
            Me.Close()
            ' Close on a form that was never shown may not raise FormClosed, so the cleanup
            ' handler is called directly.
            TranslationTextEdit_FormClosed(Me, New FormClosedEventArgs(CloseReason.None))
            Exit Sub
        End If
        BaseTabsRefresh()
        ' Show is non-modal; the form lives on through its Application.Forms entry.
        Me.Show()
    End Sub

#End Region

#Region "Open / Save"

    Public Shadows Sub AddNew()
        ' Stops if unsaved edits may not be discarded, or if the new record cannot be started.
        If Not CanIMoveOn() Then Exit Sub
        If Not OpenRecord(0) Then
            Exit Sub
        End If
        DirtyReset()
        FirstFocusSet(True)
    End Sub

    ''' <summary>
    ''' Returns False only when loading an existing record fails, after setting NoRecord and showing
    ''' the error; id 0 always succeeds as a new record.
    ''' </summary>
    Public Shadows Function OpenRecord(ByVal value As Integer) As Boolean
        If IsNothing(BusinessObject) Then Throw New NullReferenceException("DataObject is not set, call Init first!")
        If value = 0 Then
            BusinessObject.AddNew()
            Me.BaseEditRecordState = BaseEditRecordStateIndex.NewRecord
        Else
            Dim result As IMethodResult = BusinessObject.OpenRecord(value)
            If result.Result = IMethodResult.MethodResultStatus.Success Then
                Me.BaseEditRecordState = BaseEditRecordStateIndex.ExistingRecord
            Else
                Me.BaseEditRecordState = BaseEditRecordStateIndex.NoRecord
                mSysArgs.ShowErr(Me, result)
                Return False
            End If
        End If
        ' CreatedDateTime is taken from the model right away; SetUiData sets it again.
        Me.CreatedDateTime = Me.BusinessObject.Model.CreatedDateTime
        ' List controls are loaded before SetUiData so the combo can select the record's
        ' TranslationTypeId.
        LoadListControls()
        SetUiData()
        If Me.BaseEditRecordState = BaseEditRecordStateIndex.NewRecord Then
            ' Defaults fill only new records, after the blank model values are shown, so they
            ' override those blanks.
            ApplyDefaultValues(Me)
        End If
        ' Id and OldId are set after the UI, so IdChanged sees a fully loaded form.
        Me.Id = value
        Me.OldId = value
        ' Writing the controls fired EditValueChanged and marked the form dirty; this resets that
        ' before any user edits.
        DirtyReset()
        ' Shows errors straight away, for example on a new blank record.
        UiHasErrors()
        Return True
    End Function

    Public Overrides Function IsNew() As Boolean
        If IsNothing(BusinessObject) Then
            ' With no business object the form reports an existing, not a new, record.
            Return False
        End If
        Return BusinessObject.IsNew
    End Function

    Public Overrides Function SaveRecord() As Boolean
        ' Validation runs first; UiHasErrors also copies the controls into the model.
        Dim result As IMethodResult = FormIsValid()
        If result.Result <> IMethodResult.MethodResultStatus.Success Then
            mSysArgs.ShowErr(Me, result)
            Return False
        End If
        With BusinessObject
            If Not .IsNew Then
                'If the Current ID matches, return the Current object
                result = .OpenRecord(OldId)
                If result.Result <> IMethodResult.MethodResultStatus.Success Then
                    mSysArgs.ShowErr(Me, result)
                    Return False
                End If
            End If

            ' Copies the controls onto the freshly loaded model, including the timestamp kept
            ' since the record was opened.
            GetUiData()
            ' Save BusinessObject if dirty
            If IsDirty Then
                result = .SaveRecord()
                Select Case result.Result
                    Case IMethodResult.MethodResultStatus.Exception
                        mSysArgs.ShowErr(Me, result)
                        Return False
                    Case IMethodResult.MethodResultStatus.Concurrency
                        ' Another user changed the record; OK opens it again in a new form with
                        ' the current Id, and this save always returns False.
                        Dim dlgRes As DialogResult
                        dlgRes = MessageBoxShow(result.ErrorMessage & ControlChars.CrLf & "Re-open this record now?", Me.Text, MessageBoxButtons.OKCancel, MessageBoxIcon.Question)
                        ' Choosing OK opens the record in a second form. Either choice returns False.
                        If dlgRes = Windows.Forms.DialogResult.OK Then
                            Dim frmCount As New MinTranslationTextEdit(mSysArgs)
                            frmCount.OpenForm(CType(Me.Id, Integer))

                            frmCount.Text = "Re-opened: " & frmCount.Text
                            frmCount = Nothing
                        End If
                        Return False
                    ' Success falls through to the key update below; every status not listed is
                    ' shown as an error.
                    Case IMethodResult.MethodResultStatus.Success
                    Case Else
                        mSysArgs.ShowErr(Me, result)
                        Return False
                End Select
                ' The flag is set around the key update; for a new record Me.Id changes from 0 to
                ' the database key, which raises IdChanged.
                SavingParentRecord = True
                Me.Id = .Model.TranslationTextID
                ' OldId is updated so the next save reopens the record under its new key.
                Me.OldId = CInt(Me.Id)
                Me.ConcurTimeStamp = .Model.ConcurTimeStamp

                Me.BaseEditRecordState = BaseEditRecordStateIndex.ExistingRecord
                SavingParentRecord = False
            End If
            If ShowBaseTabControl Then
                Dim sErrorsFromTabs As String = String.Empty
            End If
            DirtyReset()

            '##Is there a message needing sent?
            If mnMessageId <> 0 Then
                ' The message is sent only when ObjectEvents is set; Id.ToString gives the key as
                ' text.
                If Not BusinessObject.SysArgs.ObjectEvents Is Nothing Then
                    BusinessObject.SysArgs.ObjectEvents.SendMessage(mnMessageId, Id.ToString)
                End If
            End If
            ' Save ok!
            Return True
        End With
    End Function

    'Force the setting of focus to the first control when opening a form
    Private mbFirstFocusSet As Boolean
    ''' <summary>
    ''' Only the first call moves focus unless override is True; focus errors are ignored.
    ''' </summary>
    Public Shadows Sub FirstFocusSet(ByVal [override] As Boolean)
        Try
            If Not mbFirstFocusSet Or [override] Then
                mbFirstFocusSet = True
                Me.TxtFindText.Focus()
            End If
        Catch ex As Exception
        End Try
    End Sub

    Public Shadows Function UiHasErrors() As IMethodResult
        ' Old error marks are cleared first so fixed fields lose them.
        ErrorsClear()
        If IsNothing(BusinessObject) Then Return New MethodResult(IMethodResult.MethodResultStatus.Critical, "Business Object not set.")
        ' The model is refreshed from the controls before validation; since every Validated
        ' handler calls this method, the model follows the controls after each focus change.
        GetUiData()
        'now add the tests for errors on the UI that are not on the entity 
        Dim errors As List(Of IValidateRecordResult) = BusinessObject.ValidateRecord
        ' Add validated Business Errors
        AddErrorsToUI(errors)
        ' Any business validation error turns the result into a failure carrying the full list.
        If errors.Count > 0 Then Return New MethodResult(errors)
        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
    End Function

#End Region

#Region "Object Dirty and Error state change"

    Private Sub TxtFindText_EditValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TxtFindText.EditValueChanged
        Try
            ' Any edit marks the form dirty; SaveRecord writes to the database only when it is
            ' dirty.
            DirtyChanged()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
            Exit Sub
        End Try
    End Sub

    ' valider raises event when focus in control is removed
    Private Sub TxtFindText_Validated(ByVal sender As Object, ByVal e As EventArgs) Handles TxtFindText.Validated
        ' Full validation runs each time focus leaves the field.
        UiHasErrors()
    End Sub

    Private Sub MEdtReplaceText_EditValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles MEdtReplaceText.EditValueChanged
        Try
            DirtyChanged()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
            Exit Sub
        End Try
    End Sub

    ' valider raises event when focus in control is removed
    Private Sub MEdtReplaceText_Validated(ByVal sender As Object, ByVal e As EventArgs) Handles MEdtReplaceText.Validated
        ' Same validation on leaving the replace text.
        UiHasErrors()
    End Sub

    Private Sub CmbTranslationTypeId_EditValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CmbTranslationTypeId.EditValueChanged
        Try
            ' Changing the type marks the form dirty.
            DirtyChanged()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
            Exit Sub
        End Try
    End Sub

    ' valider raises event when focus in control is removed
    Private Sub CmbTranslationTypeId_Validated(ByVal sender As Object, ByVal e As EventArgs) Handles CmbTranslationTypeId.Validated
        ' Same validation on leaving the type combo.
        UiHasErrors()
    End Sub
    Private Sub ChkIsEnumMessage_EditValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ChkIsEnumMessage.EditValueChanged
        Try
            ' Toggling the flag marks the form dirty.
            DirtyChanged()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
            Exit Sub
        End Try
    End Sub

    ' valider raises event when focus in control is removed
    Private Sub ChkIsEnumMessage_Validated(ByVal sender As Object, ByVal e As EventArgs) Handles ChkIsEnumMessage.Validated
        ' Same validation on leaving the checkbox.
        UiHasErrors()
    End Sub

#End Region

#Region "controls Base Tabs and Events"

#Region "Tab Control"

    Private Sub XtraTabCtrlBase_SelectedPageChanged(ByVal sender As Object, ByVal e As TabPageChangedEventArgs) Handles XtraTabCtrlBase.SelectedPageChanged
        Try
            ' Switching tabs refreshes the tab content.
            BaseTabsRefresh()
        Catch ex As Exception
            mSysArgs.ShowErr(Me.Name & "." & System.Reflection.MethodBase.GetCurrentMethod().Name, ex)
            Exit Sub
        End Try
    End Sub

    Private Sub BaseTabsRefresh()
        If ShowBaseTabControl Then
            Dim sTabName As String = Me.XtraTabCtrlBase.SelectedTabPage.Name
        End If
    End Sub

    Private Sub BaseTabsClose()
    End Sub

#End Region

#Region "Object Events"

    Private Sub objObjectEvents_evtObjectChanged(ByVal objectType As String, ByVal action As IObjectEvents.zalbeRexAction, ByVal values As Object) Handles objObjectEvents.evtObjectChanged
        Try
            ' While the record is new, any object event resets CreatedDateTime to the current
            ' time.
            If IsNew() = True Then
                Me.CreatedDateTime = Now
            End If
            Select Case objectType

                Case "TranslationText"
                    Select Case action
                        ' Delete events carry either a list of ids or a single Integer; the form
                        ' closes only when its own key is among them.
                        Case IObjectEvents.zalbeRexAction.Delete
                            'do not update or perform anything else
                            If TypeOf (values) Is IList Then
                                ' Example: values {4, 9} with mKeyValue 9 closes the form; values
                                ' {4} leaves it open.
                                Dim ids As List(Of Object) = CType(values, List(Of Object))
                                If ids.Any(Function(thisId) mKeyValue.Equals(thisId)) Then
                                    Me.Close()
                                    Exit Sub
                                End If
                            Else
                                ' Single-id form of the delete event.
                                Dim deletedId As Integer = CType(values, Integer)
                                If mKeyValue.Equals(deletedId) Then
                                    Me.Close()
                                End If
                            End If
                        Case IObjectEvents.zalbeRexAction.Rollback
                            ' A rollback closes the form whatever the id.
                            Me.Close()
                        Case Else
                    End Select
                    ' Other actions on TranslationText leave the form as it is.
                    Return
                Case "TranslationType"
                    ' Translation types were changed elsewhere, so the combo is reloaded to show
                    ' them.
                    TranslationTypeIdControlLoad()
                    Return
            End Select

        Catch ex As Exception
            mSysArgs.ShowErr(Me, Me.GetType().Name & " ." & System.Reflection.MethodBase.GetCurrentMethod().Name, ex)
            Exit Sub
        End Try
    End Sub

    Private Sub objObjectEvents_evtSendMessage(ByVal msgId As Long, ByVal message As Object) Handles objObjectEvents.evtSendMessage
    End Sub

#End Region

#End Region

#Region "DevExpress ErrorProvider1 and DXValidationProvider1"

#Region "Private Functions"

    Private Shadows Sub FirstFocusSet()
        ' Focus is moved only if it has not been set before.
        FirstFocusSet(False)
    End Sub

    Private Function FormIsValid() As IMethodResult
        ' Gives Critical when there is no business object; otherwise the result of UiHasErrors.
        If IsNothing(BusinessObject) Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Critical, "Business Object not set.")
        End If
        Return UiHasErrors()
    End Function

    Private Sub GetUiData()
        ' Copies the controls into the model. CreatedDateTime is not copied back, so it only flows
        ' from the model to the form.
        With BusinessObject.Model
            .FindText = FindText
            .ReplaceText = ReplaceText
            .TranslationTypeId = TranslationTypeId
            .ConcurTimeStamp = ConcurTimeStamp
            .IsEnumMessage = IsEnumMessage
        End With
    End Sub

    Private Sub SetUiData()
        ' Copies the model into the controls. Each assignment fires EditValueChanged and marks the
        ' form dirty, so callers reset dirty state afterwards.
        With BusinessObject.Model
            FindText = .FindText
            ReplaceText = .ReplaceText
            TranslationTypeId = .TranslationTypeId
            CreatedDateTime = .CreatedDateTime
            ConcurTimeStamp = .ConcurTimeStamp
            IsEnumMessage = .IsEnumMessage
        End With
    End Sub

#End Region

#End Region

End Class
