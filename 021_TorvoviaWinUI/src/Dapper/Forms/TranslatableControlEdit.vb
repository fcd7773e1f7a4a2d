' Provides an edit form for a single TranslatableControl business record, with one editor per
' model field. The constructors bind a business object and system arguments, then add the form to
' Application.Forms until it closes. OpenForm and OpenRecord load a record into the business
' object, where id 0 starts a new one. SetUiData then copies the model into the editors and
' applies defaults for new records. Each editor marks the form dirty when changed and re-runs
' validation when left. SaveRecord validates the editors, reloads an existing record by OldId,
' copies the editors back with GetUiData, saves only when dirty, then stores the saved id and
' timestamp.
Option Explicit On
Imports System.ComponentModel
Imports DevExpress.XtraEditors
Imports Torvovia.Interfaces
Imports Torvovia.Core


Namespace Dapper.Forms

Public Class TranslatableControlEdit
    Inherits WinUI.BaseForms.BaseDapperEditForm

#Region "Private members"
    ''' <summary>
    ''' Optional list helper from the caller; it may be Nothing and is cleared when the form closes.
    ''' </summary>
    Private mListSource As IFormListHelper
    ''' <summary>
    ''' Set once FirstFocusSet has moved focus, so calls with override False do nothing after the
    ''' first.
    ''' </summary>
    Private mbFirstFocusSet As Boolean
    ''' <summary>
    ''' Backing value for Id; the Delete branch of evtObjectChanged compares deleted ids against it
    ''' to decide whether this form closes.
    ''' </summary>
    Private mKeyValue As Object
    ''' <summary>
    ''' Id the record was loaded under; SaveRecord reloads an existing record from this value before
    ''' copying the editors into the model.
    ''' </summary>
    Private mOldKeyValue As Object
    ''' <summary>
    ''' When non-zero, SaveRecord sends this message id with the saved Id through ObjectEvents; zero
    ''' sends nothing.
    ''' </summary>
    Private mnMessageId As Int32
#End Region

#Region "Initialize"
    ''' <summary>
    ''' Falls back to the shared SysArgsCommon, so a designer-style construction still gets system
    ''' arguments and a fresh business object.
    ''' </summary>
    Public Sub New()
        Me.New(BaseBusinessClass.SysArgsCommon, Nothing)
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments)
        Me.New(sysArgs, Nothing)
    End Sub

    ''' <summary>
    ''' The business object's own SysArgs are used, and no list helper is supplied.
    ''' </summary>
    Public Sub New(ByVal businessObject As DapperBusinessObjects.TranslatableControl)
        Me.New(businessObject, Nothing)
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal listSource As IFormListHelper)
        MyBase.New()

        InitializeComponent()

        NewCommon(sysArgs, listSource)
    End Sub

    ''' <summary>
    ''' The business object is assigned before NewCommon runs, so NewCommon sees it as set and does
    ''' not replace it with a new one.
    ''' </summary>
    Public Sub New(ByVal businessObject As DapperBusinessObjects.TranslatableControl, ByVal listSource As IFormListHelper)
        MyBase.New()

        InitializeComponent()

        ' Checked first because NewCommon reads businessObject.SysArgs on the next line.
        If businessObject Is Nothing Then
            Throw New ArgumentNullException("businessObject", "businessObject is null.")
        End If

        Me.BusinessObject = businessObject
        NewCommon(businessObject.SysArgs, listSource)
    End Sub

    ''' <summary>
    ''' Shared tail of both full constructors; rejects Nothing sysArgs and creates a new
    ''' TranslatableControl only when no business object was assigned beforehand.
    ''' </summary>
    Private Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal listSource As IFormListHelper)
        If sysArgs Is Nothing Then
            Throw New ArgumentNullException("sysArgs", "sysArgs is null.")
        End If

        mSysArgs = sysArgs
        mListSource = listSource

        If Me.BusinessObject Is Nothing Then Me.BusinessObject = New DapperBusinessObjects.TranslatableControl(sysArgs, Nothing)

        ' Registration is paired with the Remove in the FormClosed handler.
        Application.Forms.Add(Me)

    End Sub

    ''' <summary>
    ''' Drops the event source, list helper and system arguments, then unregisters the form;
    ''' OpenForm also calls this directly when a record cannot be opened.
    ''' </summary>
    Private Sub TranslatableControlEdit_FormClosed(sender As Object, e As FormClosedEventArgs) Handles MyBase.FormClosed
        objObjectEvents = Nothing
        mListSource = Nothing
        mSysArgs = Nothing

        Application.Forms.Remove(Me)
    End Sub

#End Region

#Region "Appearance"

    ''' <summary>
    ''' Called by OpenRecord after the business object is loaded and before SetUiData, so lists are
    ''' filled before values are assigned to their controls.
    ''' </summary>
    Public Sub LoadListControls()
        Try

        Catch ex As Exception
            Throw
        End Try
    End Sub

#End Region

#Region "Open Form"
    ''' <summary>
    ''' Opens with an empty default value list, so a new record keeps only the model's own values.
    ''' </summary>
    Public Sub OpenForm(id As Int32)
        OpenForm(id, New List(Of DefaultValue))
    End Sub

    ''' <summary>
    ''' DefaultValues must be stored before OpenRecord, because OpenRecord applies them to new
    ''' records through ApplyDefaultValues.
    ''' </summary>
    Public Sub OpenForm(id As Int32, newDefaultValues As List(Of DefaultValue))
        DefaultValues = newDefaultValues

        If Not OpenRecord(id) Then
            Me.Close()
            ' Runs the close cleanup directly so the unshown form leaves Application.Forms and
            ' drops its references.
            TranslatableControlEdit_FormClosed(Me, New FormClosedEventArgs(CloseReason.None))
            Exit Sub
        End If

        ' Tabs are refreshed before Show so the first visible state matches the selected tab page.
        BaseTabsRefresh()

        Me.Show()
    End Sub

#End Region

    ''' <summary>
    ''' Proceeds only when CanIMoveOn returns True; OpenRecord(0) then starts a blank record and
    ''' focus is forced back to the first editor.
    ''' </summary>
    Public Sub AddNew()
        If Not CanIMoveOn() Then Exit Sub
        If Not OpenRecord(0) Then Exit Sub
        DirtyReset()
        FirstFocusSet(True)
    End Sub

    ''' <summary>
    ''' Returns False only when an existing record fails to load; in that case the editors are left
    ''' untouched and the error is shown. Otherwise it fills lists, editors and defaults, sets Id
    ''' and OldId, clears dirty state and runs validation, in that order.
    ''' </summary>
    Public Function OpenRecord(value As Int32) As Boolean
        ' Thrown explicitly rather than returning False, because every later step dereferences
        ' BusinessObject.
        If BusinessObject Is Nothing Then Throw New NullReferenceException("Business Object is not set.")

        Dim rtn As IMethodResult

        'Get the current record.
        With BusinessObject
            ' Id 0 is the marker for a new record; any other value is looked up through the
            ' business object.
            If value = 0 Then
                'This is a new record.
                .AddNew()
                BaseEditRecordState = WinUI.BaseForms.BaseDapperEditForm.BaseEditRecordStateIndex.NewRecord
            Else
                'This is an existing record.
                rtn = .OpenRecord(value)
                If rtn.Result = IMethodResult.MethodResultStatus.Success Then
                    BaseEditRecordState = WinUI.BaseForms.BaseDapperEditForm.BaseEditRecordStateIndex.ExistingRecord
                Else
                    BaseEditRecordState = WinUI.BaseForms.BaseDapperEditForm.BaseEditRecordStateIndex.NoRecord
                    mSysArgs.ShowErr(Me, rtn)
                    Return False
                End If
            End If

            CreatedDateTime = .Model.CreatedDateTime

        End With

        'Populate all the dropdowns from their lists.
        LoadListControls()

        'Get and display data.
        SetUiData()

        ' Defaults are applied only to new records and after SetUiData, so they overwrite the
        ' model's initial values in the editors.
        If BaseEditRecordState = WinUI.BaseForms.BaseDapperEditForm.BaseEditRecordStateIndex.NewRecord Then ApplyDefaultValues(Me)
        ' For a new record Id and OldId stay 0 until a save assigns the model's id; setting Id
        ' raises IdChanged when the value differs.
        Id = value
        OldId = value
        ' SetUiData and the defaults fire every editor's EditValueChanged, which calls
        ' DirtyChanged, so the freshly loaded state is marked clean only here.
        DirtyReset()
        ' Validation markers are shown as soon as the record loads; the returned result is not
        ' used here.
        UiHasErrors()

        Return True
    End Function

    ''' <summary>
    ''' Reports False when no business object is bound instead of throwing.
    ''' </summary>
    Public Overrides Function IsNew() As Boolean
        If BusinessObject Is Nothing Then Return False
        Return BusinessObject.IsNew
    End Function

    ''' <summary>
    ''' Returns True when there was nothing to save or the save succeeded; every failure path shows
    ''' its error and returns False with the form left as it was.
    ''' </summary>
    Public Overrides Function SaveRecord() As Boolean

        'Save record
        Dim rtn As IMethodResult = FormIsValid()
        ' A validation failure stops before anything is reloaded or saved.
        If rtn.Result <> IMethodResult.MethodResultStatus.Success Then
            mSysArgs.ShowErr(Me, rtn)
            Return False
        End If

        Dim bo As DapperBusinessObjects.TranslatableControl = Me.BusinessObject
        ' The existing record is reloaded by OldId, and the next GetUiData writes the form's
        ' stored ConcurTimeStamp over the reloaded one, so the save carries the timestamp from
        ' when the record was opened.
        If Not bo.IsNew Then
            rtn = bo.OpenRecord(OldId)
            If rtn.Result <> IMethodResult.MethodResultStatus.Success Then
                mSysArgs.ShowErr(Me, rtn)
                Return False
            End If
        End If

        ' Needed again after the reload, because the reload replaced the model values that
        ' UiHasErrors had copied from the editors.
        GetUiData()

        ' When nothing changed, no save is made, but dirty state is still reset and the message is
        ' still sent.
        If IsDirty Then

            rtn = bo.SaveRecord()

            Select Case rtn.Result
                Case IMethodResult.MethodResultStatus.ValidationFailed
                    mSysArgs.ShowErr(Me, rtn)
                    Return False
                ' Review asks whether to re-open. OK opens a second instance of this form on the
                ' current Id and continues as a success, while Cancel fails the save.
                Case IMethodResult.MethodResultStatus.Review
                    Dim result As DialogResult = XtraMessageBox.Show(rtn.ErrorMessage & vbCrLf & "Re-open this record now?", Me.Text, MessageBoxButtons.OKCancel, MessageBoxIcon.Question)
                    If result = Windows.Forms.DialogResult.OK Then
                        ' Built from system arguments only, so the constructor gives this instance
                        ' its own new business object before OpenForm loads it.
                        Dim dlg As New TranslatableControlEdit(mSysArgs)
                        dlg.OpenForm(CInt(Id))
                        dlg.Text = "Re-opened: " & dlg.Text
                        ' Only the local reference is dropped; the shown form stays open and
                        ' registered in Application.Forms.
                        dlg = Nothing
                    Else
                        Return False
                    End If
                Case IMethodResult.MethodResultStatus.Success
                    'Success.
                Case Else
                    mSysArgs.ShowErr(Me, rtn)
                    Return False
            End Select

            ' The flag is True only while Id, OldId, timestamp and record state are taken from the
            ' saved model.
            SavingParentRecord = True
            'Make sure the user interface has the new record id.
            Id = bo.Model.Id
            OldId = CInt(Id)
            ConcurTimeStamp = bo.Model.ConcurTimeStamp
            BaseEditRecordState = BaseForms.BaseDapperEditForm.BaseEditRecordStateIndex.ExistingRecord
            SavingParentRecord = False

        End If

        DirtyReset()

        ' The message carries the Id as text, and it is sent only when ObjectEvents is available.
        If mnMessageId <> 0 Then
            If Not Me.BusinessObject.SysArgs.ObjectEvents Is Nothing Then
                Me.BusinessObject.SysArgs.ObjectEvents.SendMessage(mnMessageId, Id.ToString)
            End If
        End If

        Return True
    End Function

#Region "UI State"

    ''' <summary>
    ''' Moves focus to the control type editor; any exception is swallowed.
    ''' </summary>
    Public Sub FirstFocusSet(override As Boolean)
        Try
            ' With override False this runs once per form, while True always refocuses, as AddNew
            ' and Shown require.
            If mbFirstFocusSet And Not override Then
                Exit Sub
            End If
            mbFirstFocusSet = True

            TxtControlType.Focus()

        Catch ex As Exception
            'Ignore errors.
        End Try
    End Sub

    ''' <summary>
    ''' Clears old markers, copies the editors into the model, and validates through the business
    ''' object. It then shows the results on the form and returns them as one MethodResult, or
    ''' Success when the list is empty. Because it calls GetUiData, every run overwrites the model
    ''' with the editor values.
    ''' </summary>
    Public Function UiHasErrors() As IMethodResult

        ErrorsClear()

        ' A FormatErr result is returned instead of throwing, so Validated handlers stay quiet
        ' when no object is bound.
        If BusinessObject Is Nothing Then Return New MethodResult(IMethodResult.MethodResultStatus.FormatErr, "Business Object not set.")

        GetUiData()

        'Validate all the business rules.
        Dim errors As List(Of IValidateRecordResult) = BusinessObject.ValidateRecord()

        'Insert validation results into the error hash table.
        AddErrorsToUI(errors)

        'Return the result of the validation.
        If errors.Count > 0 Then
            Return New MethodResult(errors)
        End If
        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
    End Function

    Private Sub FirstFocusSet()
        FirstFocusSet(False)
    End Sub

    ''' <summary>
    ''' SaveRecord uses this as its gate, so saving applies the same rules the editors show.
    ''' </summary>
    Private Function FormIsValid() As IMethodResult
        If BusinessObject Is Nothing Then Return New MethodResult(IMethodResult.MethodResultStatus.FormatErr, "Business Object not set.")
        Return UiHasErrors()
    End Function

#End Region

#Region "Set data to UI before save"
    'Screen to class
    Private Sub GetUiData()

        ' Copies every editor into the model; SetUiData below is the exact reverse, and the two
        ' field lists must stay in step.
        With BusinessObject.Model
            .ControlType = ControlType
            .ChildControlsProperty = ChildControlsProperty
            .TextProperty = TextProperty
            .EnabledProperty = EnabledProperty
            .VisibleProperty = VisibleProperty
            .NameProperty = NameProperty
            .KeyValueMember = KeyValueMember
            .IsUserControl = IsUserControl
            .CreatedDateTime = CreatedDateTime
            .ConcurTimeStamp = ConcurTimeStamp
        End With

    End Sub

    'Class to screen
    Private Sub SetUiData()

        ' Each assignment to an editor raises its EditValueChanged and so DirtyChanged, which is
        ' why callers reset dirty state afterwards.
        With BusinessObject.Model

            ControlType = .ControlType
            ChildControlsProperty = .ChildControlsProperty
            TextProperty = .TextProperty
            EnabledProperty = .EnabledProperty
            VisibleProperty = .VisibleProperty
            NameProperty = .NameProperty
            KeyValueMember = .KeyValueMember
            IsUserControl = .IsUserControl
            CreatedDateTime = .CreatedDateTime
            ConcurTimeStamp = .ConcurTimeStamp

        End With

    End Sub

#End Region

#Region "Base tabs"
    ''' <summary>
    ''' Errors are reported with the form and method name instead of being thrown out of the event.
    ''' </summary>
    Private Sub XtraTabCtrlBase_SelectedPageChanged(sender As Object, e As DevExpress.XtraTab.TabPageChangedEventArgs) Handles XtraTabCtrlBase.SelectedPageChanged
        Try
            BaseTabsRefresh()
        Catch ex As Exception
            mSysArgs.ShowErr(Me.Name & "." & System.Reflection.MethodBase.GetCurrentMethod().Name, ex)
        End Try
    End Sub

    Private Sub BaseTabsRefresh()
        ' When the base tab control is hidden, SelectedTabPage is never read.
        If Not ShowBaseTabControl Then Exit Sub

        Select Case XtraTabCtrlBase.SelectedTabPage.Name
            Case Else
                'No Action;
        End Select
    End Sub

    Private Sub BaseTabsClose()

    End Sub
#End Region

#Region "ObjectEvents"

    ''' <summary>
    ''' Closes this form when its record is deleted or when any TranslatableControl purge is
    ''' announced; closing goes through FormClosing, so CanIMoveOn can still keep the form open.
    ''' </summary>
    Private Sub objObjectEvents_evtObjectChanged(objectType As String, action As IObjectEvents.zalbeRexAction, values As Object) Handles objObjectEvents.evtObjectChanged
        Try
            ' For an unsaved record, any object event resets the created time to now.
            If IsNew() Then CreatedDateTime = Now

            Select Case objectType
                Case "TranslatableControl"
                    Select Case action
                        Case IObjectEvents.zalbeRexAction.Delete
                            ' Values may be a list of ids or a single id. For example, with list
                            ' {3, 7} and Id 7 the form closes, while with Id 5 it stays open.
                            If TypeOf values Is IList Then
                                If Not DirectCast(values, List(Of Object)).Any(Function(thisId) mKeyValue.Equals(thisId)) Then
                                    Exit Sub
                                End If
                            Else
                                ' A single value is converted to Int32 before the comparison, so
                                ' it must be numeric.
                                Dim thisId As Int32 = CType(values, Int32)
                                If Not mKeyValue.Equals(thisId) Then Exit Sub
                            End If
                            Me.Close()
                        ' Purge closes the form regardless of which id it holds.
                        Case IObjectEvents.zalbeRexAction.Purge
                            Me.Close()
                    End Select
            End Select

        Catch ex As Exception
            mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & System.Reflection.MethodBase.GetCurrentMethod().Name, ex)
        End Try
    End Sub

    Private Sub objObjectEvents_evtSendMessage(messageId As Long, message As Object) Handles objObjectEvents.evtSendMessage

    End Sub
#End Region

#Region "Navigation Control"
    Private Sub TranslatableControlEdit_AddButtonClicked(ByRef cancel As Boolean) Handles MyBase.AddButtonClicked
        AddNew()
    End Sub

    ''' <summary>
    ''' A failed save keeps the form open; a successful one closes it only when SaveClosesForm is
    ''' set.
    ''' </summary>
    Private Sub TranslatableControlEdit_SaveButtonClicked(ByRef cancel As Boolean) Handles MyBase.SaveButtonClicked
        Try
            'Save record
            If Not SaveRecord() Then Exit Sub
            If SaveClosesForm Then Me.Close()
        Catch ex As Exception
            mSysArgs.ShowErr(System.Reflection.MethodBase.GetCurrentMethod().Name, ex)
        End Try
    End Sub

    Private Sub TranslatableControlEdit_CancelButtonClicked(ByRef cancel As Boolean) Handles MyBase.CancelButtonClicked
        Try
            Me.Close()
        Catch ex As Exception
            mSysArgs.ShowErr(System.Reflection.MethodBase.GetCurrentMethod().Name, ex)
        End Try
    End Sub

    ''' <summary>
    ''' The base navigation is told to cancel when the requested id cannot be opened.
    ''' </summary>
    Private Sub TranslatableControlEdit_DoOpenRecord(id As Object, ByRef cancel As Boolean) Handles MyBase.DoOpenRecord
        cancel = Not OpenRecord(CType(id, Int32))
    End Sub

    ''' <summary>
    ''' Exceptions are shown rather than propagated, and in that case cancel keeps its incoming
    ''' value.
    ''' </summary>
    Private Sub TranslatableControlEdit_DoSaveRecord(ByRef cancel As Boolean) Handles MyBase.DoSaveRecord
        Try
            cancel = Not SaveRecord()
        Catch ex As Exception
            mSysArgs.ShowErr(System.Reflection.MethodBase.GetCurrentMethod().Name, ex)
        End Try

    End Sub
#End Region

#Region "Handles"
    Private Sub TranslatableControlEdit_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            ' The icon comes from the stored image for the TranslatableControl type name; any
            ' failure leaves the default icon.
            Me.Icon = ObjectImageManager.IconFromBitmap(CType(ObjectImageManager.LoadObjectImage(GetType(DapperBusinessObjects.TranslatableControl).Name), Bitmap))
        Catch

        End Try
    End Sub

    Private Sub TranslatableControlEdit_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        Try
            ' Forced, so focus lands on the first editor each time the form is shown.
            FirstFocusSet(True)
        Catch ex As Exception
            'Ignore errors.
        End Try
    End Sub

    ''' <summary>
    ''' Raised by the Id setter only on a real change, so tabs follow the current record id.
    ''' </summary>
    Private Sub TranslatableControlEdit_IdChanged(value As Object) Handles Me.IdChanged
        Try
            BaseTabsRefresh()
        Catch ex As Exception
            mSysArgs.ShowErr(Me.Name & "." & System.Reflection.MethodBase.GetCurrentMethod().Name, ex)
        End Try
    End Sub

    Private Sub TranslatableControlEdit_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        Try
            ' When CanIMoveOn refuses, the close is cancelled and FormClosingCancel tells the base
            ' form that the close was blocked.
            If Not CanIMoveOn() Then
                FormClosingCancel = True
                e.Cancel = True
                Exit Sub
            End If

            e.Cancel = False

            BaseTabsClose()
        Catch ex As Exception
            mSysArgs.ShowErr(Me.Name & "." & System.Reflection.MethodBase.GetCurrentMethod().Name, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Every editor below follows the same pair: EditValueChanged marks the form dirty, and
    ''' Validated re-runs full validation when focus leaves the editor.
    ''' </summary>
    Private Sub TxtControlType_EditValueChanged(sender As Object, e As EventArgs) Handles TxtControlType.EditValueChanged
        Try
            DirtyChanged()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub TxtControlType_Validated(sender As Object, e As EventArgs) Handles TxtControlType.Validated
        UiHasErrors()
    End Sub

    Private Sub TxtChildControlsProperty_EditValueChanged(sender As Object, e As EventArgs) Handles TxtChildControlsProperty.EditValueChanged
        Try
            DirtyChanged()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub TxtChildControlsProperty_Validated(sender As Object, e As EventArgs) Handles TxtChildControlsProperty.Validated
        UiHasErrors()
    End Sub

    Private Sub TxtTextProperty_EditValueChanged(sender As Object, e As EventArgs) Handles TxtTextProperty.EditValueChanged
        Try
            DirtyChanged()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub TxtTextProperty_Validated(sender As Object, e As EventArgs) Handles TxtTextProperty.Validated
        UiHasErrors()
    End Sub

    Private Sub TxtEnabledProperty_EditValueChanged(sender As Object, e As EventArgs) Handles TxtEnabledProperty.EditValueChanged
        Try
            DirtyChanged()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub TxtEnabledProperty_Validated(sender As Object, e As EventArgs) Handles TxtEnabledProperty.Validated
        UiHasErrors()
    End Sub

    Private Sub TxtVisibleProperty_EditValueChanged(sender As Object, e As EventArgs) Handles TxtVisibleProperty.EditValueChanged
        Try
            DirtyChanged()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub TxtVisibleProperty_Validated(sender As Object, e As EventArgs) Handles TxtVisibleProperty.Validated
        UiHasErrors()
    End Sub

    Private Sub TxtNameProperty_EditValueChanged(sender As Object, e As EventArgs) Handles TxtNameProperty.EditValueChanged
        Try
            DirtyChanged()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub TxtNameProperty_Validated(sender As Object, e As EventArgs) Handles TxtNameProperty.Validated
        UiHasErrors()
    End Sub

    Private Sub TxtKeyValueMember_EditValueChanged(sender As Object, e As EventArgs) Handles TxtKeyValueMember.EditValueChanged
        Try
            DirtyChanged()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub TxtKeyValueMember_Validated(sender As Object, e As EventArgs) Handles TxtKeyValueMember.Validated
        UiHasErrors()
    End Sub

    Private Sub ChkIsUserControl_EditValueChanged(sender As Object, e As EventArgs) Handles ChkIsUserControl.EditValueChanged
        Try
            DirtyChanged()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub ChkIsUserControl_Validated(sender As Object, e As EventArgs) Handles ChkIsUserControl.Validated
        UiHasErrors()
    End Sub

    Private Sub DtpCreatedDateTime_EditValueChanged(sender As Object, e As EventArgs) Handles DtpCreatedDateTime.EditValueChanged
        Try
            DirtyChanged()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub DtpCreatedDateTime_Validated(sender As Object, e As EventArgs) Handles DtpCreatedDateTime.Validated
        UiHasErrors()
    End Sub

#End Region

#Region "Public Properties"

    ''' <summary>
    ''' Raised by the Id setter only when the new value differs under Object.Equals.
    ''' </summary>
    Public Event IdChanged(value As Object)

    Public ReadOnly Property SysArgs As ISystemArguments
        Get
            Return Me.mSysArgs
        End Get
    End Property

    ''' <summary>
    ''' Typed view over the base DapperObject; DirectCast throws if the base holds an object of
    ''' another type.
    ''' </summary>
    Public Property BusinessObject As DapperBusinessObjects.TranslatableControl
        Get
            Return DirectCast(MyBase.DapperObject, DapperBusinessObjects.TranslatableControl)
        End Get
        Set(value As DapperBusinessObjects.TranslatableControl)
            MyBase.DapperObject = value
        End Set
    End Property

    ''' <summary>
    ''' Hidden from the property grid and set by callers that want to be notified after a save.
    ''' </summary>
    <Browsable(False)>
    Public Property MessageId As Integer
        Get
            Return mnMessageId
        End Get
        Set(value As Integer)
            mnMessageId = value
        End Set
    End Property

    ''' <summary>
    ''' Object.Equals also handles Nothing. For example, Nothing to 0 raises IdChanged, while a
    ''' boxed 0 to 0 does not.
    ''' </summary>
    Public Overrides Property Id As Object
        Get
            Return mKeyValue
        End Get
        Set(value As Object)
            Dim changed As Boolean = Not Object.Equals(mKeyValue, value)
            mKeyValue = value

            If changed Then
                RaiseEvent IdChanged(value)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Unlike Id, changing this raises no event.
    ''' </summary>
    Public Property OldId As Object
        Get
            Return mOldKeyValue
        End Get
        Set(value As Object)
            mOldKeyValue = value
        End Set
    End Property

    ''' <summary>
    ''' Each text getter below returns an empty string if reading the editor throws, so GetUiData
    ''' never fails on a single field.
    ''' </summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property ControlType As String
        Get
            Try
                Return TxtControlType.Text
            Catch
                Return ""
            End Try
        End Get
        Set(value As String)
            TxtControlType.Text = value
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property ChildControlsProperty As String
        Get
            Try
                Return TxtChildControlsProperty.Text
            Catch
                Return ""
            End Try
        End Get
        Set(value As String)
            TxtChildControlsProperty.Text = value
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property TextProperty As String
        Get
            Try
                Return TxtTextProperty.Text
            Catch
                Return ""
            End Try
        End Get
        Set(value As String)
            TxtTextProperty.Text = value
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property EnabledProperty As String
        Get
            Try
                Return TxtEnabledProperty.Text
            Catch
                Return ""
            End Try
        End Get
        Set(value As String)
            TxtEnabledProperty.Text = value
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property VisibleProperty As String
        Get
            Try
                Return TxtVisibleProperty.Text
            Catch
                Return ""
            End Try
        End Get
        Set(value As String)
            TxtVisibleProperty.Text = value
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property NameProperty As String
        Get
            Try
                Return TxtNameProperty.Text
            Catch
                Return ""
            End Try
        End Get
        Set(value As String)
            TxtNameProperty.Text = value
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property KeyValueMember As String
        Get
            Try
                Return TxtKeyValueMember.Text
            Catch
                Return ""
            End Try
        End Get
        Set(value As String)
            TxtKeyValueMember.Text = value
        End Set
    End Property

    ''' <summary>
    ''' There is no fallback here; the value is always the check state of the editor.
    ''' </summary>
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property IsUserControl As Boolean
        Get
            Return ChkIsUserControl.Checked
        End Get
        Set(value As Boolean)
            ChkIsUserControl.Checked = value
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property CreatedDateTime As DateTime
        Get
            Return CDate(DtpCreatedDateTime.EditValue)
        End Get
        Set(value As DateTime)
            DtpCreatedDateTime.EditValue = value
        End Set
    End Property

    ''' <summary>
    ''' Held only in this field, not in an editor. SetUiData and a successful save set it, and
    ''' GetUiData writes it back to the model.
    ''' </summary>
    Public Property ConcurTimeStamp As Byte()
        Get
            Return mConcurTimeStamp
        End Get
        Set(value As Byte())
            mConcurTimeStamp = value
        End Set
    End Property
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Private mConcurTimeStamp As Byte()

#End Region

End Class
End Namespace
