' Windows edit form for a single AppUser record that moves values between its DevExpress editors
' and a Torvovia.Core.AppUser business object. OpenRecord loads or creates the record and pushes
' it into the editors with SetUIData. Edits fire DirtyChanged, and leaving an editor runs
' UIHasErrors, which copies the editors back with GetUIData and shows validation errors.
' SaveRecord validates, reopens an existing record by OldId, copies the UI over it and saves, then
' saves the connection grid, the registry grid and the group checklist against the saved key.
' mKeyValue and the SavingParentRecord flag are shared by the save path, the tab refresh routines
' and the object-change listener, which reloads or closes the form when the same user is updated
' or deleted elsewhere.
Imports Torvovia.Interfaces

Public Class AppUserEdit
    Inherits BaseForms.BaseEditForm

    ''' <summary>
    ''' Raised by the Id setter when the key actually changes; the form also handles its own event
    ''' to reload the group checklist.
    ''' </summary>
    Public Event IdChanged(ByVal value As Object)

    Private mListSource As IFormListHelper
    ''' <summary>
    ''' True once the initial focus has moved to the user-name box; FirstFocusSet without override
    ''' acts only while this is False.
    ''' </summary>
    Private mbFirstFocusSet As Boolean
    ''' <summary>
    ''' Key of the record being shown; 0 means a new, unsaved record. The tab grids, the group
    ''' checklist and the object-change listener all compare against it.
    ''' </summary>
    Private mKeyValue As Integer = 0
    ''' <summary>
    ''' Key the record was opened with; SaveRecord reopens this id before copying UI values onto an
    ''' existing record.
    ''' </summary>
    Private mOldKeyValue As Integer = 0
    Private mnMessageID As Integer
    ''' <summary>
    ''' Cache for the AppUserType property, reopened whenever the combo selection moves to another
    ''' type.
    ''' </summary>
    Private mAppUserType As Torvovia.Core.AppUserType
    Private mdteCreatedDateTime As DateTime
    Private mActivationGuid As Guid?
    ''' <summary>
    ''' Row version taken from the business object after each successful save.
    ''' </summary>
    Private mwConcurTimeStamp() As Byte
    Private mdteDeletedDate As DateTime
    ''' <summary>
    ''' Set once a tab grid has had Init and its parent key column assigned, so that setup runs only
    ''' on the first visit to that tab.
    ''' </summary>
    Private mAppUserConnectionListControlInitialized As Boolean
    Private mAppUserRegistryListControlInitialized As Boolean

    ''' <summary>
    ''' AddNew asks CanIMoveOn itself before it replaces the current record.
    ''' </summary>
    Private Sub AppUserEdit_AddButtonClicked(ByRef cancel As Boolean) Handles Me.AddButtonClicked
        AddNew()
    End Sub
    Private Sub AppUserEdit_SaveButtonClicked(ByRef cancel As Boolean) Handles Me.SaveButtonClicked
        Try
            ' A failed save leaves the form open with its edits. A successful one closes the form
            ' only when SaveClosesForm is set, and NewCommon sets it to False.
            If Not SaveRecord() Then Exit Sub
            If Me.SaveClosesForm Then
                Me.Close()
            End If
        Catch ex As Exception
            mSysArgs.ShowErr(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    Private Sub AppUserEdit_CancelButtonClicked(ByRef cancel As Boolean) Handles Me.CancelButtonClicked
        Try
            Me.Close()
        Catch ex As Exception
            mSysArgs.ShowErr(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    Private Sub AppUserEdit_DoOpenRecord(id As Object, ByRef cancel As Boolean) Handles Me.DoOpenRecord
        ' OpenRecord returning False becomes cancel = True for the base form.
        cancel = Not OpenRecord(id)
    End Sub

    Private Sub AppUserEdit_DoSaveRecord(ByRef cancel As Boolean) Handles Me.DoSaveRecord
        Try
            ' Exceptions from SaveRecord also cancel, after the error is shown.
            cancel = Not SaveRecord()
        Catch ex As Exception
            cancel = True
            mSysArgs.ShowErr(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    Private Sub AppUserEdit_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            ' Icon comes from the AppUser object image; any failure keeps the default icon.
            Me.Icon = ObjectImageManager.IconFromBitmap(DirectCast(ObjectImageManager.LoadObjectImage(GetType(Torvovia.Core.AppUser).Name), System.Drawing.Bitmap))
        Catch
        End Try
    End Sub

    Private Sub AppUserEdit_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Try
            ' Passing True forces focus to the user-name box even if FirstFocusSet already ran.
            FirstFocusSet(True)
        Catch
        End Try
    End Sub


    ''' <summary>
    ''' Handles the form's own IdChanged. The Id setter has already stored the new key, so the
    ''' comparison here normally finds no change. The handler therefore mainly reloads the group
    ''' checklist for the new key, and that reload is skipped while SavingParentRecord is set.
    ''' </summary>
    Private Sub AppUserEdit_IdChanged(value As Object) Handles Me.IdChanged
        Dim blnIdChanged As Boolean
        Try
            If mKeyValue <> CInt(value) Then blnIdChanged = True
            mKeyValue = CInt(value)
            If blnIdChanged Then
                RaiseEvent IdChanged(value)
            End If
            ' ***** rebind any data source bound grids
            AppUserToAppUserGroupCheckedListControlLoad()
        Catch ex As Exception
            mSysArgs.ShowErr(Me.Name & "." & System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
        End Try
    End Sub


    Private Sub AppUserEdit_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        Try
            ' CanIMoveOn comes from the base form. When it refuses, both FormClosingCancel and
            ' e.Cancel are set so the form stays open.
            If Not CanIMoveOn() Then
                FormClosingCancel = True
                e.Cancel = True
                Exit Sub
            End If
            e.Cancel = False

            ' The three tab controls are closed only once closing is certain.
            BaseTabsClose()
        Catch ex As Exception
            mSysArgs.ShowErr(Me.Name & "." & System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    Public Sub New()
        ' Without arguments the form uses the shared SysArgsCommon and no list helper.
        Me.New(Core.BaseBusinessClass.SysArgsCommon, Nothing)
    End Sub

    Public Sub New(sysArgs As ISystemArguments)
        Me.new(sysArgs, Nothing)
    End Sub

    Public Sub New(sysArgs As ISystemArguments, listSource As IFormListHelper)
        ' This call is required by the designer.
        InitializeComponent()

        ' NewCommon runs after InitializeComponent because it sets control properties and
        ' registers the bound editors.
        NewCommon(sysArgs, listSource)
    End Sub

    Public Sub New(businessObject As Core.AppUser)
        Me.new(businessObject, Nothing)
    End Sub

    Public Sub New(businessObject As Core.AppUser, listSource As IFormListHelper)
        ' This call is required by the designer.
        InitializeComponent()

        ' The business object is checked before use, and only its SysArgs are passed on to
        ' NewCommon.
        If businessObject Is Nothing Then Throw New ArgumentNullException("businessObject", "businessObject is null.")
        NewCommon(businessObject.SysArgs, listSource)
    End Sub

    ''' <summary>
    ''' Keeps a DataObject that is already set, and otherwise starts from an empty AppUser. Only a
    ''' current user with IsTorvoviaUser can change statistics access. The form registers itself in
    ''' Application.Forms here and removes itself in FormClosed.
    ''' </summary>
    Private Sub NewCommon(sysArgs As ISystemArguments, listSource As IFormListHelper)
        If sysArgs Is Nothing Then Throw New ArgumentNullException("sysArgs", "sysArgs is null.")

        mSysArgs = sysArgs
        objObjectEvents = sysArgs.ObjectEvents
        Me.SaveClosesForm = False
        If DataObject Is Nothing Then DataObject = New Torvovia.Core.AppUser(sysArgs)

        ' Protection and LDAP flags are shown but can't be edited on this form.
        ChkIsProtected.Properties.ReadOnly = True
        ChkIsLDAPUser.ReadOnly = True

        ' *****Check if user can access statistics access
        ChkAllowStatisticsAccess.Enabled = mSysArgs.CoreApp.CurrentAppUser.IsTorvoviaUser
        ChkAllowStatisticsAccess.ReadOnly = Not mSysArgs.CoreApp.CurrentAppUser.IsTorvoviaUser

        ' Pairs each editor with the AppUser property name it edits.
        DataBoundControlsInit()
        Application.Forms.Add(Me)
    End Sub

    ''' <summary>
    ''' Setting the WithEvents field to Nothing unhooks the objObjectEvents handlers. The other
    ''' lines release the references taken in NewCommon and take the form out of Application.Forms.
    ''' </summary>
    Private Sub AppUserEdit_FormClosed(sender As Object, e As FormClosedEventArgs) Handles MyBase.FormClosed
        Me.objObjectEvents = Nothing
        mListSource = Nothing
        mSysArgs = Nothing
        Application.Forms.Remove(Me)
    End Sub

    ''' <summary>
    ''' Typed view of the base DataObject; returns Nothing when DataObject is empty or holds another
    ''' type.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> _
    Public Overloads Property BusinessObject() As Torvovia.Core.AppUser
        Get
            If Me.DataObject Is Nothing Then
                Return Nothing
            Else
                If TypeOf Me.DataObject Is Torvovia.Core.AppUser Then
                    Return CType(Me.DataObject, Torvovia.Core.AppUser)
                Else
                    Return Nothing
                End If
            End If
        End Get
        Set(value As Torvovia.Core.AppUser)
            Me.DataObject = value
        End Set
    End Property

    ''' <summary>
    ''' After each successful SaveRecord, a nonzero MessageID is sent through
    ''' ObjectEvents.SendMessage with the record id as text.
    ''' </summary>
    <System.ComponentModel.Browsable(False)> _
    Public Property MessageID() As Integer
        Get
            Return mnMessageID
        End Get
        Set(value As Integer)
            mnMessageID = value
        End Set
    End Property

    ''' <summary>
    ''' Integer.Equals(Object) compares the boxed type as well as the value. For example, a value of
    ''' 5 as Long raises IdChanged even when mKeyValue is already 5, and CInt then stores it as an
    ''' Integer.
    ''' </summary>
    Public Overrides Property Id() As Object
        Get
            Return mKeyValue
        End Get
        Set(ByVal value As Object)
            Dim blnIdChanged As Boolean
            If mKeyValue.Equals(value) = False Then blnIdChanged = True
            mKeyValue = CInt(value)
            If blnIdChanged Then
                RaiseEvent IdChanged(value)
            End If
        End Set
    End Property

    ''' <summary>
    ''' The getters around editor values here and below return an empty string if the conversion
    ''' throws, and the setters write "" instead of Nothing.
    ''' </summary>
    Public Property AppUserName As String
        Get
            Try
                Return CStr(TxtAppUserName.EditValue)
            Catch
                Return ""
            End Try
        End Get
        Set(ByVal value As String)
            If Not String.IsNullOrEmpty(value) Then
                TxtAppUserName.EditValue = value
            Else
                TxtAppUserName.EditValue = ""
            End If
        End Set
    End Property

    Public Property LogonName As String
        Get
            Try
                Return CStr(TxtLogonName.EditValue)
            Catch
                Return ""
            End Try
        End Get
        Set(ByVal value As String)
            If Not String.IsNullOrEmpty(value) Then
                TxtLogonName.EditValue = value
            Else
                TxtLogonName.EditValue = ""
            End If
        End Set
    End Property

    Public Property Password As String
        Get
            Try
                ' An empty Text yields "" whatever EditValue holds.
                If Len(TxtPassword.Text) = 0 Then Return ""
                Return CStr(TxtPassword.EditValue)
            Catch
                Return ""
            End Try
        End Get
        Set(ByVal value As String)
            If Not String.IsNullOrEmpty(value) Then
                TxtPassword.EditValue = value
            Else
                TxtPassword.EditValue = ""
            End If
        End Set
    End Property

    ''' <summary>
    ''' Read straight from the combo's EditValue, which LoadListControls resets to 0 on every open.
    ''' </summary>
    Public Property AppUserTypeId() As Integer
        Get
            Return CmbAppUserTypeId.EditValue
        End Get
        Set(value As Integer)
            CmbAppUserTypeId.EditValue = value
        End Set
    End Property

    ''' <summary>
    ''' Lazily created and reused, and each read compares the cached ID with the combo. Example: a
    ''' cached ID of 0 with the combo on 3 gives OpenRecord(3), and the combo on 0 gives AddNew. A
    ''' failed open clears the cache and throws ApplicationException with the result's message.
    ''' </summary>
    Public ReadOnly Property AppUserType As Torvovia.Core.AppUserType
        Get
            If mAppUserType Is Nothing Then
                mAppUserType = New Torvovia.Core.AppUserType(mSysArgs)
                mAppUserType.AddNew()
            End If
            With mAppUserType
                If CInt(.ID) <> AppUserTypeId Then
                    If AppUserTypeId = 0 Then
                        .AddNew()
                    Else
                        Dim methodResult As Torvovia.Interfaces.IMethodResult
                        methodResult = .OpenRecord(AppUserTypeId)
                        If methodResult.Result <> Interfaces.IMethodResult.MethodResultStatus.PassedCompleted Then
                            mAppUserType = Nothing
                            Throw New ApplicationException("Unable to open AppUserType record. " & methodResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return mAppUserType

        End Get
    End Property


    Public Property IsProtected() As Boolean
        Get
            Return ChkIsProtected.Checked
        End Get
        Set(value As Boolean)
            ChkIsProtected.Checked = value
        End Set
    End Property

    Public Property EmailAddress() As String
        Get
            Try
                Return CStr(TxtEmailAddress.EditValue)
            Catch
                Return ""
            End Try
        End Get
        Set(ByVal value As String)
            If Not String.IsNullOrEmpty(value) Then
                TxtEmailAddress.EditValue = value
            Else
                TxtEmailAddress.EditValue = ""
            End If
        End Set
    End Property

    ''' <summary>
    ''' Not shown in an editor. OpenRecord and SetUIData take it from the business object, and
    ''' LoadListControls passes it to the type-combo loader.
    ''' </summary>
    Public Property CreatedDateTime As Date
        Get
            Return mdteCreatedDateTime
        End Get
        Set(value As Date)
            mdteCreatedDateTime = value
        End Set
    End Property

    Public Property ActivationGuid() As Guid?
        Get
            Return mActivationGuid
        End Get
        Set(value As Guid?)
            mActivationGuid = value
        End Set
    End Property

    Public Property IsLDAPUser() As Boolean
        Get
            Return ChkIsLDAPUser.Checked
        End Get
        Set(value As Boolean)
            ChkIsLDAPUser.Checked = value

            ' Setting True also makes the name, logon, password and email boxes read only; False
            ' makes them editable again.
            TxtAppUserName.ReadOnly = value
            TxtLogonName.ReadOnly = value
            TxtPassword.ReadOnly = value
            TxtEmailAddress.ReadOnly = value

        End Set
    End Property

    Public Property AllowStatisticsAccess() As Boolean
        Get
            Return ChkAllowStatisticsAccess.Checked
        End Get
        Set(value As Boolean)
            ChkAllowStatisticsAccess.Checked = value
        End Set
    End Property

    Public Property Activated() As Boolean
        Get
            Return ChkActivated.Checked
        End Get
        Set(value As Boolean)
            ChkActivated.Checked = value
        End Set
    End Property

    ''' <summary>
    ''' Filled from the business object after each successful save.
    ''' </summary>
    Public Property ConcurTimeStamp() As Byte()
        Get
            Return mwConcurTimeStamp
        End Get
        Set(value As Byte())
            mwConcurTimeStamp = value
        End Set
    End Property

    Public Property DeletedDate() As DateTime
        Get
            Return mdteDeletedDate
        End Get
        Set(value As DateTime)
            mdteDeletedDate = value
        End Set
    End Property

    ''' <summary>
    ''' Stored with CInt, so a value that can't convert throws.
    ''' </summary>
    Public Property OldId() As Object
        Get
            Return mOldKeyValue
        End Get
        Set(value As Object)
            mOldKeyValue = CInt(value)
        End Set
    End Property

    Public Property Supervisor() As Boolean
        Get
            Return ChkSupervisor.Checked
        End Get
        Set(value As Boolean)
            ChkSupervisor.Checked = value
        End Set
    End Property

    Public Sub LoadListControls()
        ' The combo load receives CreatedDateTime, which OpenRecord sets first. The selection then
        ' goes back to 0 until SetUIData applies the record's type.
        ControlLoadsModule.CmbAppUserTypeIdLoad(mSysArgs, CmbAppUserTypeId, Interfaces.Constants.addItemIndex.UserSelect, CreatedDateTime)
        Me.AppUserTypeId = 0
    End Sub

    Public Sub OpenForm(id As Integer)
        OpenForm(id, New List(Of DefaultValue))
    End Sub

    ''' <summary>
    ''' On a failed open the form is closed and the FormClosed handler is run directly, so its
    ''' references are cleared and it leaves Application.Forms; the form is then disposed without
    ''' being shown. On success the current tab is refreshed and the form is shown.
    ''' </summary>
    Public Sub OpenForm(id As Integer, defaultValues As List(Of DefaultValue))
        Me.DefaultValues = defaultValues
        If Not OpenRecord(id) Then
            Me.Close()
            AppUserEdit_FormClosed(Me, New FormClosedEventArgs(CloseReason.None))
            Me.Dispose()
        Else
            BaseTabsRefresh()
            Me.Show()
        End If
    End Sub

    Public Sub AddNew()
        ' CanIMoveOn lets the base form keep the current record when the user won't leave it.
        If Not CanIMoveOn() Then Exit Sub
        If Not OpenRecord(0) Then Exit Sub
        DirtyReset()
        FirstFocusSet(True)
    End Sub

    Public Function OpenRecord(value As Integer) As Boolean
        ' Every constructor passes through NewCommon, which creates a DataObject, so this only
        ' fires if it was cleared afterwards.
        If DataObject Is Nothing Then Throw New NullReferenceException("DataObject is not set, call Init first!")
        ' Zero means a new record: there is no database read, and the state becomes NewRecord.
        If value = 0 Then
            Me.DataObject.AddNew()
            BaseEditRecordState = BaseForms.BaseEditForm.BaseEditRecordStateIndex.NewRecord
        Else
            Dim methodResult As Torvovia.Interfaces.IMethodResult
            methodResult = Me.BusinessObject.OpenRecord(value)
            If methodResult.Result = Interfaces.IMethodResult.MethodResultStatus.PassedCompleted Then
                BaseEditRecordState = BaseForms.BaseEditForm.BaseEditRecordStateIndex.ExistingRecord
            Else
                ' A failed open marks NoRecord, shows the error and returns False before any
                ' editor is touched.
                BaseEditRecordState = BaseForms.BaseEditForm.BaseEditRecordStateIndex.NoRecord
                mSysArgs.ShowErr(Me, methodResult)
                Return False
            End If
        End If
        ' Set before LoadListControls, which passes it to the type-combo loader.
        Me.CreatedDateTime = Me.BusinessObject.CreatedDateTime
        LoadListControls()
        ' Writing the values fires each editor's EditValueChanged and so DirtyChanged; the
        ' DirtyReset further down clears that.
        SetUIData()
        ' Default values apply only to new records and after SetUIData, so they replace the empty
        ' record's values.
        If BaseEditRecordState = BaseForms.BaseEditForm.BaseEditRecordStateIndex.NewRecord Then ApplyDefaultValues(Me)
        ' Setting Id raises IdChanged when the key differs, which reloads the group checklist for
        ' the new key.
        Me.Id = value
        OldId = value
        ' ***** Reset dirty flag
        DirtyReset()
        ' Validation marks for the loaded values appear right away.
        UIHasErrors()
        Return True
    End Function

    Public Overrides Function IsNew() As Boolean
        ' No business object counts as not new.
        If Me.BusinessObject Is Nothing Then
            Return False
        Else
            Return DirectCast(BusinessObject, Torvovia.Core.BaseBusinessClass).IsNew
        End If
    End Function

    Public Overrides Function SaveRecord() As Boolean
        Dim methodResult As Torvovia.Interfaces.IMethodResult
        ' Validation runs UIHasErrors, which already copies the editors into the business object.
        methodResult = FormIsValid()
        If methodResult.Result <> Interfaces.IMethodResult.MethodResultStatus.PassedCompleted Then
            mSysArgs.ShowErr(Me, methodResult)
            Return False
        End If

        Try
            With BusinessObject
                Dim wasNew As Boolean = DirectCast(BusinessObject, Core.BaseBusinessClass).IsNew
                ' An existing record is reopened by OldId so the edits are applied to the stored
                ' state; a failed reopen stops the save.
                If Not DirectCast(BusinessObject, Core.BaseBusinessClass).IsNew Then
                    methodResult = .OpenRecord(OldId)
                    If methodResult.Result <> Interfaces.IMethodResult.MethodResultStatus.PassedCompleted Then
                        mSysArgs.ShowErr(Me, methodResult)
                        Return False
                    End If
                End If
                ' UI values are copied after the reopen, because the reopen would overwrite them.
                GetUIData()
                ' Nothing is written when HasChanges is False, but the child grids and the group
                ' checklist below are still saved.
                If .HasChanges Then
                    ' SavingParentRecord stops the tab refresh routines and the group-checklist
                    ' reload while the save runs; Finally clears it.
                    SavingParentRecord = True
                    methodResult = .SaveRecord
                    Select Case methodResult.Result
                        Case Interfaces.IMethodResult.MethodResultStatus.PassedCompleted
                        ' On FailedReExecute, OK opens a second AppUserEdit on the same id to show
                        ' the stored version. This form keeps its edits and reports failure.
                        Case Interfaces.IMethodResult.MethodResultStatus.FailedReExecute
                            Dim rVal As DialogResult
                            rVal = MessageBoxShow(methodResult.ErrorMessage & ControlChars.NewLine & "Re-open this record now?", Me.Text, MessageBoxButtons.OKCancel, MessageBoxIcon.Question)
                            If rVal = System.Windows.Forms.DialogResult.OK Then
                                Dim editForm As New AppUserEdit(mSysArgs)
                                editForm.OpenForm(CInt(Me.Id))
                                editForm.Text = "Re-opened: " & editForm.Text
                            End If
                            Return False
                        Case Else
                            mSysArgs.ShowErr(Me, methodResult)
                            Return False
                    End Select
                    SavingParentRecord = True
                    ' For a new record the key moves from 0 to the saved ID here and raises
                    ' IdChanged. The checklist reload that this triggers is skipped because
                    ' SavingParentRecord is still set.
                    Id = .ID
                    OldId = CInt(Id)
                    ConcurTimeStamp = .ConcurTimeStamp
                    BaseEditRecordState = BaseForms.BaseEditForm.BaseEditRecordStateIndex.ExistingRecord

                End If
                ' The child grids and the group checklist are saved only when the tab control is
                ' shown, each after the parent key is copied in. A failed child save exits with
                ' False and skips DirtyReset, so the form stays dirty.
                If Me.ShowBaseTabControl Then
                    With AppUserConnectionListControl1
                        If .GridEditable And .HasChanges Then
                            .PopulateParentKeyColumnData(Id)
                            If Not .HandleGridSave() Then Exit Function
                        End If
                    End With
                    With AppUserRegistryListControl1
                        If .GridEditable And .HasChanges Then
                            .PopulateParentKeyColumnData(Id)
                            If Not .HandleGridSave() Then Exit Function
                        End If
                    End With
                    Dim errMsg As String = String.Empty
                    ' Errors from the group checklist save arrive through errMsg and are shown in
                    ' a message box.
                    If Not AppUserToAppUserGroupCheckedListSave(errMsg) Then
                        MessageBoxShow(errMsg, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit Function
                    End If
                End If
                ' ***** Reset dirty flag
                DirtyReset()
            End With
        Catch ex As Exception
            Throw ex
        Finally
            SavingParentRecord = False
        End Try

        ' Runs only after the whole save has succeeded; a MessageID of 0 sends nothing.
        If mnMessageID <> 0 AndAlso BusinessObject.SysArgs.ObjectEvents IsNot Nothing Then
            BusinessObject.SysArgs.ObjectEvents.SendMessage(mnMessageID, Id.ToString)
        End If
        Return True
    End Function

    Public Sub FirstFocusSet(override As Boolean)
        Try
            ' With override True the focus always moves; otherwise only the first call moves it.
            If Not mbFirstFocusSet Or override Then
                mbFirstFocusSet = True
                TxtAppUserName.Focus()
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Called from each editor's Validated event, from OpenRecord and from FormIsValid. It clears
    ''' old error marks, copies the editors into the business object, validates it and shows the
    ''' returned errors on the form. The result passes only when that list is empty.
    ''' </summary>
    Public Function UIHasErrors() As Interfaces.IMethodResult
        ' ***** Clear error notification
        ErrorsClear()
        If Me.BusinessObject Is Nothing Then Return New Core.MethodResult(Interfaces.IMethodResult.MethodResultStatus.FailedBug, "Business Object not set.")
        GetUIData()

        Dim vResult As List(Of Interfaces.IValidateRecordResult)
        vResult = BusinessObject.ValidateRecord
        AddErrorsToUI(vResult)
        If vResult.Count > 0 Then
            Return New Core.MethodResult(vResult)
        Else
            Return New Core.MethodResult(Interfaces.IMethodResult.MethodResultStatus.PassedCompleted)
        End If
    End Function

    Private Sub DataBoundControlsInit()

        AddDataBoundControl(TxtAppUserName, "AppUserName")
        AddDataBoundControl(TxtLogonName, "LogonName")
        AddDataBoundControl(TxtPassword, "Password")
        AddDataBoundControl(CmbAppUserTypeId, "AppUserTypeId")
        AddDataBoundControl(ChkIsProtected, "IsProtected")
        AddDataBoundControl(TxtEmailAddress, "EmailAddress")
        AddDataBoundControl(ChkIsLDAPUser, "IsLdapUser")
        AddDataBoundControl(ChkAllowStatisticsAccess, "AllowStatisticsAccess")
        AddDataBoundControl(ChkActivated, "Activated")
        AddDataBoundControl(ChkSupervisor, "Supervisor")


    End Sub

    ''' <summary>
    ''' Each editor pair below follows the same pattern: a value change marks the form dirty, and
    ''' leaving the editor reruns validation.
    ''' </summary>
    Private Sub TxtAppUserName_EditValueChanged(sender As Object, e As EventArgs) Handles TxtAppUserName.EditValueChanged
        Try
            DirtyChanged()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub TxtAppUserName_Validated(sender As Object, e As EventArgs) Handles TxtAppUserName.Validated
        UIHasErrors()
    End Sub

    Private Sub TxtLogonName_EditValueChanged(sender As Object, e As EventArgs) Handles TxtLogonName.EditValueChanged
        Try
            DirtyChanged()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub TxtLogonName_Validated(sender As Object, e As EventArgs) Handles TxtLogonName.Validated
        UIHasErrors()
    End Sub

    Private Sub TxtPassword_EditValueChanged(sender As Object, e As EventArgs) Handles TxtPassword.EditValueChanged
        Try
            DirtyChanged()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub TxtPassword_Validated(sender As Object, e As EventArgs) Handles TxtPassword.Validated
        UIHasErrors()
    End Sub

    Private Sub CmbAppUserTypeId_EditValueChanged(sender As Object, e As EventArgs) Handles CmbAppUserTypeId.EditValueChanged
        Try
            DirtyChanged()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub CmbAppUserTypeId_Validated(sender As Object, e As EventArgs) Handles CmbAppUserTypeId.Validated
        UIHasErrors()
    End Sub

    Private Sub ChkIsProtected_EditValueChanged(sender As Object, e As EventArgs) Handles ChkIsProtected.EditValueChanged
        Try
            DirtyChanged()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub ChkIsProtected_Validated(sender As Object, e As EventArgs) Handles ChkIsProtected.Validated
        UIHasErrors()
    End Sub

    Private Sub TxtEmailAddress_EditValueChanged(sender As Object, e As EventArgs) Handles TxtEmailAddress.EditValueChanged
        Try
            DirtyChanged()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub TxtEmailAddress_Validated(sender As Object, e As EventArgs) Handles TxtEmailAddress.Validated
        UIHasErrors()
    End Sub

    Private Sub ChkAllowStatisticsAccess_EditValueChanged(sender As Object, e As EventArgs) Handles ChkAllowStatisticsAccess.EditValueChanged
        Try
            DirtyChanged()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub ChkAllowStatisticsAccess_Validated(sender As Object, e As EventArgs) Handles ChkAllowStatisticsAccess.Validated
        UIHasErrors()
    End Sub

    ''' <summary>
    ''' These two handlers are wired to ChkIsLDAPUser.
    ''' </summary>
    Private Sub ChkUseEnterKeyAsTab_EditValueChanged(sender As Object, e As EventArgs) Handles ChkIsLDAPUser.EditValueChanged
        Try
            DirtyChanged()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub ChkUseEnterKeyAsTab_Validated(sender As Object, e As EventArgs) Handles ChkIsLDAPUser.Validated
        UIHasErrors()
    End Sub

    Private Sub ChkActivated_EditValueChanged(sender As Object, e As EventArgs) Handles ChkActivated.EditValueChanged
        Try
            DirtyChanged()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub ChkActivated_Validated(sender As Object, e As EventArgs) Handles ChkActivated.Validated
        UIHasErrors()
    End Sub

    Private Sub ChkSupervisor_EditValueChanged(sender As Object, e As EventArgs) Handles ChkSupervisor.EditValueChanged
        Try
            DirtyChanged()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub ChkSupervisor_Validated(sender As Object, e As EventArgs) Handles ChkSupervisor.Validated
        UIHasErrors()
    End Sub


    ''' <summary>
    ''' Tab contents load when their page is selected, not when the form opens.
    ''' </summary>
    Private Sub XtraTabCtrlBase_SelectedPageChanged(sender As Object, e As DevExpress.XtraTab.TabPageChangedEventArgs) Handles XtraTabCtrlBase.SelectedPageChanged
        Try
            BaseTabsRefresh()
        Catch ex As Exception
            mSysArgs.ShowErr(Me.Name & "." & System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    Private Sub BaseTabsRefresh()
        If Not ShowBaseTabControl Then Exit Sub
        ' XtraTabPage1 holds the connection grid.
        Select Case XtraTabCtrlBase.SelectedTabPage.Name
            Case XtraTabPage1.Name
                TabPageAppUserConnectionRefresh()
            Case XtraTabPageAppUserRegistry.Name
                TabPageAppUserRegistryRefresh()
            Case XtraTabPageAppUserToAppUserGroup.Name
                AppUserToAppUserGroupCheckedListControlLoad()
        End Select
    End Sub

    Private Sub BaseTabsClose()
        AppUserConnectionListControl1.Close()
        AppUserRegistryListControl1.Close()
        AppUserToAppUserGroupCheckedListControl1.Close()
    End Sub
    Private Sub TabPageAppUserConnectionRefresh()
        With AppUserConnectionListControl1
            ' **** HandleGridSave method has not been run yet, GridUpdateInProgress is true
            If Not (.GridEditable And SavingParentRecord) Then
                If Not mAppUserConnectionListControlInitialized Then
                    .Init(mSysArgs)
                    .ParentKeyColumnName = "AppUserID"
                    mAppUserConnectionListControlInitialized = True
                End If
                ' A key of 0 sets AppUserID to -1 rather than 0. For the same key RefreshData is
                ' called, and for a different key only the property is assigned.
                If mKeyValue = 0 Then
                    .AppUserID = -1
                Else
                    If .AppUserID <> mKeyValue Then
                        .AppUserID = mKeyValue
                    Else
                        .RefreshData()
                    End If
                End If
            End If
        End With

    End Sub

    ''' <summary>
    ''' Grid edits mark the parent form dirty, so the form's dirty state also covers the grid.
    ''' </summary>
    Private Sub AppUserConnectionListControl1_CellValueChanged(sender As Object, e As DevExpress.XtraGrid.Views.Base.CellValueChangedEventArgs) Handles AppUserConnectionListControl1.CellValueChanged
        DirtyChanged()
    End Sub


    ''' <summary>
    ''' A grid row edit on a dirty or unsaved parent saves the parent first. Handled is set True
    ''' when that save fails and False when it succeeds.
    ''' </summary>
    Private Sub AppUserConnectionControl1_EditRecord(sender As Object, e As EditRecordArguments) Handles AppUserConnectionListControl1.EditRecord
        If IsDirty Or BusinessObject.IsNew Then
            If SaveRecord() Then
                e.Handled = False
            Else
                e.Handled = True
            End If
        End If
    End Sub


    ''' <summary>
    ''' Same pattern as the connection tab, using the AppUserId member and the "AppUserId" column
    ''' name.
    ''' </summary>
    Private Sub TabPageAppUserRegistryRefresh()
        With AppUserRegistryListControl1
            ' **** HandleGridSave method has not been run yet, GridUpdateInProgress is true
            If Not (.GridEditable And SavingParentRecord) Then
                If Not mAppUserRegistryListControlInitialized Then
                    .Init(mSysArgs)
                    .ParentKeyColumnName = "AppUserId"
                    mAppUserRegistryListControlInitialized = True
                End If
                If mKeyValue = 0 Then
                    .AppUserId = -1
                Else
                    If .AppUserId <> mKeyValue Then
                        .AppUserId = mKeyValue
                    Else
                        .RefreshData()
                    End If
                End If
            End If
        End With

    End Sub

    Private Sub AppUserRegistryListControl1_CellValueChanged(sender As Object, e As DevExpress.XtraGrid.Views.Base.CellValueChangedEventArgs) Handles AppUserRegistryListControl1.CellValueChanged
        DirtyChanged()
    End Sub


    Private Sub AppUserRegistryControl1_EditRecord(sender As Object, e As EditRecordArguments) Handles AppUserRegistryListControl1.EditRecord
        If IsDirty Or BusinessObject.IsNew Then
            If SaveRecord() Then
                e.Handled = False
            Else
                e.Handled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Skipped during a parent save. The loading flag keeps ItemCheck from marking the form dirty
    ''' while the reload checks items.
    ''' </summary>
    Private Sub AppUserToAppUserGroupCheckedListControlLoad()
        If SavingParentRecord Then Exit Sub
        _AppUserToAppUserGroupCheckedListControlLoading = True
        With AppUserToAppUserGroupCheckedListControl1
            .Init(mSysArgs)
            .RefreshCheckedListItems()
            .RefreshData(mKeyValue)
        End With
        _AppUserToAppUserGroupCheckedListControlLoading = False
    End Sub

    ''' <summary>
    ''' True only while AppUserToAppUserGroupCheckedListControlLoad is running.
    ''' </summary>
    Private _AppUserToAppUserGroupCheckedListControlLoading As Boolean
    Private Sub AppUserToAppUserGroupCheckedListControl1_ItemCheck(ByVal sender As System.Object, _
                                                              ByVal e As DevExpress.XtraEditors.Controls.ItemCheckEventArgs) Handles AppUserToAppUserGroupCheckedListControl1.ItemCheck
        Try
            If _AppUserToAppUserGroupCheckedListControlLoading Then Exit Sub
            DirtyChanged()
        Catch ex As Exception
            mSysArgs.ShowErr(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Group links are saved inside an ObjectEvents cache. The object-type cache is committed on
    ''' success and dropped on failure or on an exception, which is then rethrown.
    ''' </summary>
    Private Function AppUserToAppUserGroupCheckedListSave(ByRef errMsg As String) As Boolean
        Try

            objObjectEvents.CacheStart()
            With AppUserToAppUserGroupCheckedListControl1
                ' ParentId comes from Id, which SaveRecord has already set to the saved key.
                .ParentId = CInt(Id)
                If .SaveData(errMsg) = False Then
                    objObjectEvents.CacheDrop()
                    Return False
                Else
                    objObjectEvents.CacheObjectTypeCommit()
                End If
            End With
            Return True
        Catch ex As Exception
            objObjectEvents.CacheDrop()
            Throw ex
        End Try
    End Function

    ''' <summary>
    ''' Reacts to AppUser changes raised through the shared ObjectEvents.
    ''' </summary>
    Private Sub objObjectEvents_evtObjectChanged(ObjectType As String, Action As Interfaces.IObjectEvents.zalbeRexAction, Values As Object) Handles objObjectEvents.evtObjectChanged
        Try
            Select Case ObjectType

                Case "AppUser"
                    Select Case Action

                        Case Is = Torvovia.Interfaces.IObjectEvents.zalbeRexAction.Update


                            ' Updates are ignored for a new record, when the form has unsaved
                            ' edits, or during its own save. Otherwise the record is reopened if
                            ' its key is among the ids.
                            If mKeyValue.Equals(0) Or IsDirty Or SavingParentRecord Then Exit Sub
                            Dim tf As Boolean
                            ' Values is either a single id or, as an IList, a List(Of Integer) of
                            ' ids. Example: with mKeyValue 7, Values {3, 7} reopens record 7.
                            If TypeOf Values Is System.Collections.IList Then
                                tf = CType(Values, List(Of Integer)).Any(Function(idValue) mKeyValue.Equals(idValue))
                            Else
                                tf = mKeyValue.Equals(CInt(Values))
                            End If
                            If tf Then OpenRecord(CInt(Me.Id))

                        ' A delete that includes this user's key, as a single id or in a list,
                        ' closes the form.
                        Case Is = Torvovia.Interfaces.IObjectEvents.zalbeRexAction.Delete
                            If TypeOf Values Is System.Collections.IList Then
                                For Each idValue As Integer In CType(Values, List(Of Integer))
                                    If mKeyValue.Equals(idValue) Then
                                        Me.Close()
                                        Exit For
                                    End If
                                Next
                            ElseIf mKeyValue.Equals(CInt(Values)) Then
                                Me.Close()
                            End If

                        ' RemoveAll closes the form whatever the ids are.
                        Case Is = Torvovia.Interfaces.IObjectEvents.zalbeRexAction.RemoveAll
                            Me.Close()
                    End Select
            End Select
        Catch ex As Exception
            mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    Private Sub objObjectEvents_evtSendMessage(MessageId As Long, Message As Object) Handles objObjectEvents.evtSendMessage


    End Sub

    ''' <summary>
    ''' Parameterless overload moves focus only on the first call.
    ''' </summary>
    Private Sub FirstFocusSet()
        FirstFocusSet(False)
    End Sub

    ''' <summary>
    ''' Adds a business-object check in front of UIHasErrors for SaveRecord.
    ''' </summary>
    Private Function FormIsValid() As Interfaces.IMethodResult
        If Me.BusinessObject Is Nothing Then Return New Core.MethodResult(Interfaces.IMethodResult.MethodResultStatus.FailedBug, "Business Object not set.")
        Return Me.UIHasErrors()
    End Function

    ''' <summary>
    ''' GetUIData and SetUIData use this property; it reads and writes the same check box as
    ''' Activated.
    ''' </summary>
    Property UserActivated As Boolean
        Get
            Return ChkActivated.Checked
        End Get
        Set(value As Boolean)
            ChkActivated.Checked = value
        End Set
    End Property

    ''' <summary>
    ''' Copies editor values into the business object. CreatedDateTime, DeletedDate and
    ''' ConcurTimeStamp aren't written back.
    ''' </summary>
    Private Sub GetUIData()
        With BusinessObject
            .AppUserName = AppUserName
            .LogonName = LogonName
            .Password = Password
            .AppUserTypeId = AppUserTypeId
            .IsProtected = IsProtected
            .EmailAddress = EmailAddress
            .ActivationGuid = ActivationGuid
            .IsLdapUser = IsLDAPUser
            .AllowStatisticsAccess = AllowStatisticsAccess
            .Activated = UserActivated
            .Supervisor = Supervisor

        End With
    End Sub

    Private Sub SetUIData()
        With BusinessObject
            AppUserName = .AppUserName
            LogonName = .LogonName
            Password = .Password
            AppUserTypeId = .AppUserTypeId
            IsProtected = .IsProtected
            EmailAddress = .EmailAddress
            CreatedDateTime = .CreatedDateTime
            ActivationGuid = .ActivationGuid
            IsLDAPUser = .IsLdapUser
            AllowStatisticsAccess = .AllowStatisticsAccess
            UserActivated = .Activated
            Supervisor = .Supervisor
            ' The unlock button is shown only to an admin, for an existing record whose account is
            ' locked.
            BtnUnlockUser.Enabled = True
            BtnUnlockUser.Visible = mSysArgs.IsAdminUser AndAlso
                Not IsNew() AndAlso
                BusinessObject.IsAccountLocked
        End With
    End Sub

    Private Sub BtnUnlockUser_Click(sender As Object, e As EventArgs) Handles BtnUnlockUser.Click
        Try
            ' Current editor values are copied first, so pending edits are saved together with the
            ' unlock.
            GetUIData()
            BusinessObject.MarkAccountAsUnlocked()
            Dim result As Interfaces.IMethodResult
            ' Saves through the business object directly, without the form's FormIsValid check or
            ' child saves; on success the form reloads through OpenForm.
            result = BusinessObject.SaveRecord(False)
            If result.Result = Interfaces.IMethodResult.MethodResultStatus.PassedCompleted Then
                BtnUnlockUser.Enabled = False
                OpenForm(CInt(BusinessObject.ID))
            Else
                mSysArgs.ShowErr(Me, result)
            End If

        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

End Class
