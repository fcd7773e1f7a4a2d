' Edits one AppUserGroup record: its name, deleted date and LDAP group, with the LDAP group box
' enabled only when the application registry turns LDAP authentication on. Every constructor ends
' in NewCommon, which stores the system arguments, hooks the shared object events, creates a blank
' business object if none was given, binds controls and registers the form in Application.Forms
' until FormClosed removes it. OpenRecord fills the business object (blank for id 0, loaded
' otherwise) and copies it to the controls through SetUIData. SaveRecord validates through
' UIHasErrors, re-reads an existing record by OldId, writes the controls back with GetUIData and
' saves, treating concurrency conflicts separately. Delete notifications for the open key close
' the form.
Imports System.ComponentModel
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports Torvovia.WinUI.BaseForms

Public Class AppUserGroupEdit

    Inherits BaseEditForm

    ' declare form level private variables
    Private _LDAPEnabled As Boolean

#Region "Events connected elsewhere"
    ''' <summary>
    ''' AddNew does nothing when CanIMoveOn refuses to leave the current record or when opening a
    ''' blank record fails.
    ''' </summary>
    Private Sub AppUserGroupEdit_AddButtonClicked(ByRef cancel As Boolean) Handles Me.AddButtonClicked
        AddNew()
    End Sub

    Private Sub AppUserGroupEdit_SaveButtonClicked(ByRef cancel As Boolean) Handles Me.SaveButtonClicked
        Try
            ' SaveRecord has already shown its error whenever it returns False, so the handler
            ' just stops and the form stays open with its edits.
            If Not SaveRecord() Then Return
            ' NewCommon sets SaveClosesForm to False, so by default a successful save leaves the
            ' form open.
            If SaveClosesForm Then Me.Close()
        Catch ex As Exception
            mSysArgs.ShowErr(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    Private Sub AppUserGroupEdit_CancelButtonClicked(ByRef cancel As Boolean) Handles Me.CancelButtonClicked
        Try
            Me.Close()
        Catch ex As Exception
            mSysArgs.ShowErr(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    Private Sub AppUserGroupEdit_DoOpenRecord(ByVal id As Object, ByRef cancel As Boolean) Handles Me.DoOpenRecord
        ' The base form passes the key as Object; cancel becomes True when OpenRecord fails, and
        ' OpenRecord has already reported the failure.
        cancel = Not OpenRecord(CInt(id))
    End Sub

    Private Sub AppUserGroupEdit_DoSaveRecord(ByRef cancel As Boolean) Handles Me.DoSaveRecord
        Try
            cancel = Not SaveRecord()
        Catch ex As Exception
            ' An exception also counts as a failed save, so the base form does not carry on as if
            ' the record were stored.
            cancel = True
            mSysArgs.ShowErr(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    Private Sub AppUserGroupEdit_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            ' The icon comes from the image stored under the type name; any failure just leaves
            ' the default icon.
            Me.Icon = ObjectImageManager.IconFromBitmap(CType(ObjectImageManager.LoadObjectImage(GetType(AppUserGroup).Name), Bitmap))
        Catch
            ' do not display icon.
        End Try
    End Sub

    Private Sub AppUserGroupEdit_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Try
            FirstFocusSet(True)
        Catch
            ' do nothing.
        End Try
    End Sub

    Private Sub AppUserGroupEdit_IdChanged(value As Object) Handles Me.IdChanged
        Try
            ' Raised by the Id setter only when the key really changes, for example 0 to 15 after
            ' a first save.
            BaseTabsRefresh()
        Catch ex As Exception
            mSysArgs.ShowErr(Me.Name & "." & System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    Private Sub AppUserGroupEdit_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Try
            ' When CanIMoveOn says the user cannot leave, both the base flag and the event are
            ' cancelled and BaseTabsClose is skipped.
            If Me.CanIMoveOn = False Then FormClosingCancel = True : e.Cancel = True : Return
            e.Cancel = False
            BaseTabsClose()
        Catch ex As Exception
            mSysArgs.ShowErr(Me.Name & "." & System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
        End Try
    End Sub

#End Region

#Region "New"

    ''' <summary>
    ''' Create a New Edit Form
    ''' </summary>
    Public Sub New()
        ' Uses the shared SysArgsCommon as the system arguments and no list source.
        Me.New(BaseBusinessClass.SysArgsCommon, Nothing)
    End Sub

    ''' <summary>
    ''' Create a New Edit Form AND set the System Arguments
    ''' </summary>
    ''' <param name="sysArgs">The System Arguments</param>
    Public Sub New(sysArgs As Interfaces.ISystemArguments)
        Me.New(sysArgs, Nothing)
    End Sub

    ''' <summary>
    ''' Create a New Edit Form AND set the System Arguments and the list source 
    ''' </summary>
    ''' <param name="sysArgs">The System Arguments</param>
    ''' <param name="listSource">The list source, typically the parent list form</param>
    Public Sub New(sysArgs As Interfaces.ISystemArguments, listSource As IFormListHelper)
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        NewCommon(sysArgs, listSource)
    End Sub

    Public Sub New(businessObject As AppUserGroup)
        Me.New(businessObject, Nothing)
    End Sub

    Public Sub New(businessObject As AppUserGroup, listSource As IFormListHelper)
        ' This call is required by the designer.
        InitializeComponent()
        ' The null check runs after InitializeComponent, so the designer controls exist even when
        ' this throws.
        If businessObject Is Nothing Then Throw New ArgumentNullException("businessObject", "businessObject is null.")
        ' DataObject is set before NewCommon so NewCommon keeps this object instead of creating a
        ' blank one.
        DataObject = businessObject
        ' Add any initialization after the InitializeComponent() call.
        NewCommon(businessObject.SysArgs, listSource)
    End Sub

    Private Sub NewCommon(sysArgs As Interfaces.ISystemArguments, listSource As IFormListHelper)
        ' Everything below reads sysArgs, so it is checked first.
        If sysArgs Is Nothing Then Throw New ArgumentNullException("sysArgs", "sysArgs is null.")
        mSysArgs = sysArgs
        objObjectEvents = sysArgs.ObjectEvents
        ' The cast requires the registry to be an AppRegistry; otherwise an InvalidCastException
        ' stops construction.
        _LDAPEnabled = CType(mSysArgs.CoreApp.ApplicationRegistry, AppRegistry).LDAPAuthenticationEnabled
        GrpLDAP.Enabled = _LDAPEnabled
        If Me.DataObject Is Nothing Then
            DataObject = New AppUserGroup(sysArgs)
        End If
        XtraTabPage1.Text = "Security Groups"
        SaveClosesForm = False
        DataBoundControlsInit()
        ' Paired with the Remove in AppUserGroupEdit_FormClosed.
        Application.Forms.Add(Me)
    End Sub

    Private Sub AppUserGroupEdit_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ' Dropping objObjectEvents unhooks the Handles subscriptions, so a closed form no longer
        ' reacts to deletes. OpenForm also calls this handler directly for a form that was never
        ' shown.
        objObjectEvents = Nothing
        mListSource = Nothing
        mSysArgs = Nothing
        Application.Forms.Remove(Me)
    End Sub

#End Region

#Region "Events"
    Public Event IdChanged(value As Object)
#End Region

#Region "Public Properties"
    ''' <summary>
    ''' Get the Business Object, cast from this.DataObject.
    ''' </summary>
    ''' <value></value>
    <Browsable(False)> _
    Public Property BusinessObject() As AppUserGroup
        Get
            ' Any DataObject that is not an AppUserGroup yields Nothing, and the methods that
            ' dereference BusinessObject then fail.
            If TypeOf Me.DataObject Is AppUserGroup Then
                Return Me.DataObject
            Else
                Return Nothing
            End If
        End Get

        Set(value As AppUserGroup)
            DataObject = value
        End Set
    End Property

    <Browsable(False)> _
    Public Property MessageID() As Integer
        Get
            Return mnMessageID
        End Get
        Set(ByVal value As Integer)
            mnMessageID = value
        End Set
    End Property

    ''' <summary>
    ''' Changes to the Id property will set off the attribute change.
    ''' </summary>
    ''' <value></value>
    Public Overrides Property Id() As Object
        Get
            Return mKeyValue
        End Get
        Set(ByVal value As Object)
            ' Shared Equals copes with Nothing on either side and compares boxed integers by
            ' value, so setting 7 over 7 raises no IdChanged.
            Dim changed As Boolean = Not Equals(mKeyValue, value)
            mKeyValue = value
            If changed Then
                RaiseEvent IdChanged(value)
            End If
        End Set
    End Property
#End Region

#Region "Attributes"
    Public Property AppUserGroupName() As String
        Get
            Try
                ' Any exception while reading or converting the editor value returns an empty
                ' string.
                Return Me.TxtAppUserGroupName.EditValue
            Catch
                Return ""
            End Try
        End Get
        Set(ByVal Value As String)
            ' Nothing and empty both become an empty string, so this setter never puts Nothing
            ' into the editor.
            If String.IsNullOrEmpty(Value) = True Then
                Me.TxtAppUserGroupName.EditValue = ""
            Else
                Me.TxtAppUserGroupName.EditValue = Value
            End If
        End Set
    End Property

    Public Property CreatedDateTime() As Date
        Get
            Return mdteCreatedDateTime
        End Get
        Set(ByVal Value As Date)
            mdteCreatedDateTime = Value
        End Set
    End Property

    Public Property ConcurTimeStamp() As Byte()
        Get
            Return mwConcurTimeStamp
        End Get
        Set(ByVal Value As Byte())
            mwConcurTimeStamp = Value
        End Set
    End Property

    Public Property DeletedDate() As Date
        Get
            ' EditValue is converted to Date; a Nothing value converts to the default Date.
            Return Me.DtpDeletedDate.EditValue
        End Get
        Set(ByVal value As Date)
            Me.DtpDeletedDate.EditValue = value
        End Set
    End Property

#End Region

#Region "List Controls"
    ''' <summary>
    ''' OpenRecord calls this before SetUIData so the combo holds its items before a value is
    ''' assigned.
    ''' </summary>
    Public Sub LoadListControls()
        LdapSamAccountNameControlLoad()
    End Sub

    Public Property LdapSamAccountName() As String
        Get
            Return CmbLdapSamAccountName.EditValue
        End Get
        Set(ByVal value As String)
            CmbLdapSamAccountName.EditValue = value
        End Set
    End Property

    Private Sub LdapSamAccountNameControlLoad()
        ' Filling the combo is left to ControlLoadsModule, passing the SelectItem option.
        ControlLoadsModule.CmbLDAPGroupsLoad(
          mSysArgs, Me.CmbLdapSamAccountName, Torvovia.Interfaces.Constants.addItemIndex.SelectItem)
    End Sub

    Private Sub CmbLdapSamAccountName_EditValueChanged(sender As Object, e As EventArgs) Handles CmbLdapSamAccountName.EditValueChanged
        DirtyChanged()
    End Sub

#End Region

#Region "Public Methods"
    ''' <summary>
    ''' Holds the key the record was opened or last saved under; SaveRecord re-opens the record by
    ''' this key before saving.
    ''' </summary>
    Public Overloads Property OldId() As Object
        Get
            Return mOldKeyValue
        End Get
        Set(ByVal value As Object)
            mOldKeyValue = value
        End Set
    End Property

    Public Overloads Sub OpenForm(id As Integer)
        Me.OpenForm(id, New List(Of DefaultValue))
    End Sub

    Public Overloads Sub OpenForm(id As Integer, defaultValueList As List(Of DefaultValue))
        Me.DefaultValues = defaultValueList
        ' On failure the form is closed and disposed instead of shown; on success the base tabs
        ' refresh first.
        If OpenRecord(id) = False Then
            ' Close raises no FormClosed on a form that was never shown, so its handler runs here.
            If Not Me.IsHandleCreated Then AppUserGroupEdit_FormClosed(Me, New FormClosedEventArgs(CloseReason.None))
            Me.Close() : Me.Dispose() : Return
        End If
        BaseTabsRefresh()
        Me.Show()
    End Sub

    Public Sub AddNew()
        If CanIMoveOn() = False Then Return
        If OpenRecord(0) = False Then Return
        DirtyReset()
        FirstFocusSet(True)
    End Sub

    ''' <summary>
    ''' Sets each UI control and ID the value of the record requested. This includes loading list controls.
    ''' </summary>
    ''' <param name="value">The id of the record to open or load</param>
    ''' <returns>Return true if successful to load into UI, false otherwise</returns>
    Public Overloads Function OpenRecord(value As Integer) As Boolean
        ' Constructors always set DataObject through NewCommon, so this guards objects built
        ' another way.
        If DataObject Is Nothing Then Throw New NullReferenceException("DataObject is not set, call Init first!")
        ' Key 0 means a new record: the business object starts a blank record and the state
        ' becomes NewRecord.
        If value = 0 Then
            DataObject.AddNew()
            BaseEditRecordState = BaseEditForm.BaseEditRecordStateIndex.NewRecord
            LdapSamAccountName = String.Empty
        Else
            ' A failed load sets NoRecord, reports the result and returns before any control is
            ' touched.
            Dim mr As IMethodResult = BusinessObject.OpenRecord(value)
            If mr.Result = IMethodResult.MethodResultStatus.Success Then
                BaseEditRecordState = BaseEditForm.BaseEditRecordStateIndex.ExistingRecord
            Else
                BaseEditRecordState = BaseEditForm.BaseEditRecordStateIndex.NoRecord
                ' error
                mSysArgs.ShowErr(Me, mr)
                Return False
            End If
        End If
        CreatedDateTime = BusinessObject.CreatedDateTime
        ' Order matters: the combo is filled, values are copied in, and defaults are applied only
        ' to new records so they never overwrite loaded data.
        LoadListControls()
        SetUIData()
        If BaseEditRecordState = BaseEditForm.BaseEditRecordStateIndex.NewRecord Then
            ApplyDefaultValues(Me)
        End If
        ' Opening key 7 gives Id 7 and OldId 7; changing Id raises IdChanged and refreshes the
        ' tabs.
        Me.Id = value
        Me.OldId = value
        ' Copying values into controls fires their EditValueChanged handlers, which mark the form
        ' dirty, so the flag is cleared afterwards.
        DirtyReset()
        ' Runs validation at once so errors show as soon as the record appears; its result is not
        ' used here.
        UIHasErrors()
        Return True
    End Function

    ''' <summary>
    ''' Identify if the record is new based on the DataObject.IsNew. This is required by BaseBusinessClass and is used by BaseEditForm.FormClosing event. If True the FormClosing event will quietly delete the record created for edit if the User cancels.
    ''' </summary>
    ''' <returns>True is the record is new, false otherwise</returns>
    Public Overrides Function IsNew() As Boolean
        ' Without a business object the form reports an existing record.
        If BusinessObject Is Nothing Then Return False
        Return BusinessObject.IsNew
    End Function

    ''' <summary>
    ''' Perform a validation of the form, and if all is good, save the form and record, otherwise provide error message boxes for each issue found.
    ''' </summary>
    Public Overrides Function SaveRecord() As Boolean
        Dim mr As IMethodResult = Nothing
        ' confirm form is valid
        mr = FormIsValid()
        ' Validation failures are shown and stop the save before the business object is re-read.
        If mr.Result <> IMethodResult.MethodResultStatus.Success Then mSysArgs.ShowErr(Me, mr) : Return False
        ' save the record
        With BusinessObject
            If .IsNew = False Then
                ' An existing record is re-read by OldId first, and GetUIData then lays the form
                ' values over it.
                mr = .OpenRecord(OldId)
                If mr.Result <> IMethodResult.MethodResultStatus.Success Then mSysArgs.ShowErr(Me, mr) : Return False
            End If
            ' GetUIData also writes the form's stored ConcurTimeStamp over the re-read one, so the
            ' save carries the timestamp taken when the form loaded.
            GetUIData()
            ' With no changes the save is skipped but the dirty flags are still reset and the
            ' message below is still sent.
            If .HasChanges = False Then GoTo NoChanges
            mr = .SaveRecord()
            ' Failed and any unlisted status are reported and return False; only Success reaches
            ' the key updates.
            Select Case mr.Result
                Case IMethodResult.MethodResultStatus.Failed
                    mSysArgs.ShowErr(Me, mr)
                    Return False
                Case IMethodResult.MethodResultStatus.ConcurrencyIssue
                    ' Cancel returns False and leaves this form dirty. OK opens a second form on
                    ' the same key, and this call also returns False.
                    If MessageBoxShow(String.Concat(mr.ErrorMessage, vbCrLf, "Re-open this record now?"), Me.Text, MessageBoxButtons.OKCancel, MessageBoxIcon.Question) = DialogResult.OK Then
                        Dim f As New AppUserGroupEdit(mSysArgs)
                        f.OpenForm(Id)
                        f.Text = "Re-opened: " & f.Text
                        f = Nothing
                    End If
                    Return False
                Case IMethodResult.MethodResultStatus.Success
                    ' do nothing
                Case Else
                    mSysArgs.ShowErr(Me, mr)
                    Return False
            End Select
            ' The flag is True only while the new key is copied back. Saving a new record that
            ' gets ID 15 sets Id to 15, raises IdChanged and makes OldId 15 for the next save.
            SavingParentRecord = True
            Id = .ID
            OldId = CInt(Id)
            ' Keeps the form's timestamp in step with the saved record, so the next save sends the
            ' current value.
            ConcurTimeStamp = .ConcurTimeStamp
            BaseEditRecordState = BaseEditForm.BaseEditRecordStateIndex.ExistingRecord
            SavingParentRecord = False
NoChanges:  If ShowBaseTabControl Then
            End If
            DirtyReset()
        End With
        ' show the spawning form the id just added.
        If mnMessageID <> 0 AndAlso BusinessObject.SysArgs.ObjectEvents IsNot Nothing Then
            BusinessObject.SysArgs.ObjectEvents.SendMessage(mnMessageID, Id.ToString)
        End If
        Return True
    End Function

    Public Sub FirstFocusSet(ByVal [override] As Boolean)
        Try
            ' Focus is set only once unless override is True; any focus exception is swallowed.
            If mbFirstFocusSet = True And [override] = False Then Return
            mbFirstFocusSet = True
            Me.TxtAppUserGroupName.Focus()
        Catch ex As Exception
        End Try
    End Sub

    Public Function UIHasErrors() As IMethodResult
        ' Previous error markers are cleared before new ones are added, so fixed fields lose their
        ' marks.
        ErrorsClear()
        If BusinessObject Is Nothing Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Invalid, "Business Object not set.")
        Else
            ' load the values from the UI to the business object
            GetUIData()
            Dim errs As List(Of IValidateRecordResult) = BusinessObject.ValidateRecord()
            AddErrorsToUI(errs)
            ' Returns a result built from the error list when there is any error, otherwise
            ' Success.
            If errs.Count > 0 Then Return New MethodResult(errs) Else Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End If
    End Function

#End Region

#Region "Databound Controls"
    Private Sub DataBoundControlsInit()
        ' The second argument names the property each control is bound to.
        Me.AddDataBoundControl(Me.TxtAppUserGroupName, "AppUserGroupName")
        Me.AddDataBoundControl(Me.DtpDeletedDate, "DeletedDate")
    End Sub

#End Region

#Region "Attribute Control events"

    Private Sub TxtAppUserGroupName_EditValueChanged(sender As Object, e As EventArgs) Handles TxtAppUserGroupName.EditValueChanged
        Try
            DirtyChanged()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub TxtAppUserGroupName_Validated(sender As Object, e As EventArgs) Handles TxtAppUserGroupName.Validated
        UIHasErrors()
    End Sub

    Private Sub DtpDeletedDate_EditValueChanged(sender As Object, e As EventArgs) Handles DtpDeletedDate.EditValueChanged
        Try
            DirtyChanged()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub DtpDeletedDate_Popup(sender As Object, e As EventArgs) Handles DtpDeletedDate.Popup
        ' The popup helper handles a null date when the calendar opens.
        UIHelper.DateEditPopUpConvertNullDateToNow(sender, e)
    End Sub

    Private Sub DtpDeletedDate_Validated(sender As Object, e As EventArgs) Handles DtpDeletedDate.Validated
        UIHasErrors()
    End Sub

#End Region

#Region "Form Events"
    'BASE CONTROL
    Private Sub XtraTabCtrlBase_SelectedPageChanged(sender As Object, _
        e As DevExpress.XtraTab.TabPageChangedEventArgs) _
        Handles XtraTabCtrlBase.SelectedPageChanged
        Try
            BaseTabsRefresh()
        Catch ex As Exception
            mSysArgs.ShowErr(Me.Name & "." & System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    Private Sub BaseTabsRefresh()
        ' Nothing is done unless the base tab control is shown.
        If ShowBaseTabControl Then
            Select Case XtraTabCtrlBase.SelectedTabPage.Name
            End Select
        End If
    End Sub

    Private Sub BaseTabsClose()

    End Sub

    Private Sub objObjectEvents_evtObjectChanged(ObjectType As String, _
        Action As IObjectEvents.zalbeRexAction, _
        Values As Object) _
        Handles objObjectEvents.evtObjectChanged
        Try
            ' Only events for AppUserGroup objects are handled; all others are ignored.
            Select Case ObjectType
                Case "AppUserGroup"
                    Select Case Action
                        Case IObjectEvents.zalbeRexAction.Delete
                            ' A delete may carry one key or a list of keys; the form closes when
                            ' any of them equals its own key.
                            If TypeOf Values Is IList Then
                                Dim id As Int32
                                For Each id In CType(Values, List(Of Integer))
                                    If mKeyValue.Equals(id) Then
                                        Me.Close()
                                        Exit Sub
                                    End If
                                Next
                            Else
                                ' A single key is converted to Int32 before the comparison.
                                Dim id As Int32 = Values
                                If mKeyValue.Equals(id) Then
                                    Me.Close()
                                    Exit Sub
                                End If
                            End If
                        ' A parent delete closes the form without checking the key.
                        Case IObjectEvents.zalbeRexAction.ParentObjectDelete
                            ' this is the delete event sent from the object's parent
                            Me.Close()
                    End Select
            End Select
        Catch ex As Exception
            mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & Reflection.MethodBase.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    Private Sub objObjectEvents_evtSendMessage(MessageId As Long, Message As Object) _
        Handles objObjectEvents.evtSendMessage
    End Sub

    Private Sub FirstFocusSet()
        ' The parameterless overload respects the first-focus flag, so repeated calls do not move
        ' focus.
        FirstFocusSet([override]:=False)
    End Sub

    Private Function FormIsValid() As IMethodResult
        ' Reports Invalid when there is no business object; otherwise the form is valid only when
        ' UIHasErrors returns Success.
        If BusinessObject Is Nothing Then Return New MethodResult(IMethodResult.MethodResultStatus.Invalid, "Business Object not set.")
        Return UIHasErrors()
    End Function

#End Region


#Region "UI to DO Data Functions"
    Private Sub GetUIData()
        ' Copies controls to the business object; CreatedDateTime is read only from the business
        ' object and never written back.
        With BusinessObject
            .AppUserGroupName = AppUserGroupName
            .ConcurTimeStamp = ConcurTimeStamp
            .DeletedDate = DeletedDate
            .LdapSamAccountName = LdapSamAccountName
        End With
    End Sub

    Private Sub SetUIData()
        ' Copies the business object to the controls; each assignment can fire an EditValueChanged
        ' handler, so OpenRecord resets the dirty flags afterwards.
        With BusinessObject
            AppUserGroupName = .AppUserGroupName
            CreatedDateTime = .CreatedDateTime
            ConcurTimeStamp = .ConcurTimeStamp
            DeletedDate = .DeletedDate
            LdapSamAccountName = .LdapSamAccountName
        End With
    End Sub
#End Region

#Region "Private working variables"
    ''' <summary>
    ''' Cleared in FormClosed.
    ''' </summary>
    Private mListSource As IFormListHelper
    Private mbFirstFocusSet As Boolean
    ''' <summary>
    ''' Backing field for Id, compared against keys in delete notifications.
    ''' </summary>
    Private mKeyValue As Object
    Private mOldKeyValue As Object
    ''' <summary>
    ''' Backing field for MessageID; zero means SaveRecord sends no message.
    ''' </summary>
    Private mnMessageID As Integer

    Private mdteCreatedDateTime As Date
    ''' <summary>
    ''' Holds the timestamp from the last load or save; GetUIData passes it to the business object.
    ''' </summary>
    Private mwConcurTimeStamp() As Byte
#End Region

End Class
