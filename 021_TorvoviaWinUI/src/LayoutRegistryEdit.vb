Imports Torvovia.Core

Imports DevExpress.XtraEditors

Public Class LayoutRegistryEdit
    Inherits BaseForms.BaseEditForm

    '  Private Variables 
    '=======================
    Private mListSource As IFormListHelper
    Private mbFirstFocusSet As Boolean
    Private mKeyValue, mOldKeyValue As Object
    Private mnMessageID As Integer

    '  Constructors 
    '================
    Private Sub LayoutRegistryEdit_AddButtonClicked(ByRef cancel As Boolean) Handles Me.AddButtonClicked
        '  the add toolbar button has been clicked
        AddNew()
    End Sub

    Private Sub LayoutRegistryEdit_SaveButtonClicked(ByRef cancel As Boolean) Handles Me.SaveButtonClicked
        '  the save toolbar button has been clicked
        Try
            '  attempt to save (if sucesfull, then close the form)
            If SaveRecord() = False Then Exit Sub
            ' Setting DialogResult on a form shown with ShowDialog already closes it, so a modal
            ' form closes here whatever SaveClosesForm says.
            If Modal = True Then DialogResult = DialogResult.OK
            If SaveClosesForm Then Close()

        Catch ex As Exception
            mSysArgs.ShowErr(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    Private Sub LayoutRegistryEdit_CancelButtonClicked(ByRef cancel As Boolean) Handles Me.CancelButtonClicked
        '  the cancel toolbar button has been clicked
        Try
            Close()

        Catch ex As Exception
            mSysArgs.ShowErr(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    ''' <summary>
    ''' cancel tells the base form whether the record loaded.
    ''' </summary>
    Private Sub LayoutRegistryEdit_DoOpenRecord(ByVal id As Object, ByRef cancel As Boolean) Handles Me.DoOpenRecord
        '  hook into BaseEditForms DoOpenRecord event so my user interface (and any tab controls) refresh when the new record is loaded
        cancel = (OpenRecord(id) = False)
    End Sub

    Private Sub LayoutRegistryEdit_DoSaveRecord(ByRef cancel As Boolean) Handles Me.DoSaveRecord
        '  hook into BaseEditForms DoSaveRecord event 
        Try
            '  to save (if sucessful, then the base form closes)
            cancel = (SaveRecord() = False)

        Catch ex As Exception
            cancel = True
            mSysArgs.ShowErr(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
        End Try

    End Sub

    Private Sub LayoutRegistryEdit_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '  Change the icon to the same icon displayed in the navigation menu
        Try
            ' If no image is found, the default icon stays and the error is ignored.
            Icon = ObjectImageManager.IconFromBitmap(DirectCast(ObjectImageManager.LoadObjectImage(GetType(LayoutRegistry).Name), Bitmap))
        Catch
        End Try
    End Sub

    Private Sub LayoutRegistryEdit_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Try
            ' Passing True forces focus to the name even if it was set earlier.
            FirstFocusSet(True)
        Catch
        End Try
    End Sub

    Private Sub LayoutRegistryEdit_IdChanged(value As Object) Handles Me.IdChanged
        Try
            BaseTabsRefresh()
        Catch ex As Exception
            mSysArgs.ShowErr(Name & "." & System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    Private Sub LayoutRegistryEdit_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        Try
            '  close the tabs
            If CanIMoveOn() = False Then
                '  the user doesnt want to close the window, as he may want to save
                FormClosingCancel = True
                e.Cancel = True
                Exit Sub
            End If
            ' This clears any cancel set earlier in the FormClosing chain once the user agrees to
            ' leave.
            e.Cancel = False

            BaseTabsClose()
        Catch ex As Exception
            mSysArgs.ShowErr(Name & "." & System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    ''' <summary>
    ''' With no arguments, the form uses the shared common system arguments.
    ''' </summary>
    Public Sub New()
        '  default new
        Me.New(BaseBusinessClass.SysArgsCommon, Nothing)
    End Sub

    Public Sub New(ByVal sysArgs As Interfaces.ISystemArguments)
        '  default new
        Me.New(sysArgs, Nothing)
    End Sub

    Public Sub New(ByVal sysArgs As Interfaces.ISystemArguments, ByVal listSource As IFormListHelper)
        '  opens a fresh new record (used for any common initialising)
        MyClass.InitializeComponent()

        NewCommon(sysArgs, listSource)
    End Sub

    Public Sub New(ByVal businessObject As LayoutRegistry)
        '  uses the given business object
        Me.New(businessObject, Nothing)
    End Sub

    Public Sub New(ByVal businessObject As LayoutRegistry, ByVal listSource As IFormListHelper)
        '  uses the given business object
        MyClass.InitializeComponent()

        ' The check runs after InitializeComponent, so a Nothing argument still leaves built but
        ' unregistered controls.
        If businessObject Is Nothing Then Throw New ArgumentNullException("businessObject", "businessObject is null.")
        DataObject = businessObject
        '  initialise common
        NewCommon(businessObject.SysArgs, listSource)
    End Sub

    Private Sub NewCommon(ByVal sysArgs As Interfaces.ISystemArguments, ByVal listSource As IFormListHelper)
        If sysArgs Is Nothing Then Throw New ArgumentNullException("sysArgs", "sysArgs is null.")
        mSysArgs = sysArgs
        ' An existing DataObject is kept. Otherwise a blank LayoutRegistry gives OpenRecord
        ' something to load into.
        If DataObject Is Nothing Then DataObject = New LayoutRegistry(sysArgs)

        '  Initialise the databound controls
        DataBoundControlsInit()

        ' Keep track of all open forms
        Application.Forms.Add(Me)
    End Sub

    ''' <summary>
    ''' This releases the event hub and arguments and undoes the registration made in NewCommon.
    ''' </summary>
    Private Sub LayoutRegistryEdit_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        objObjectEvents = Nothing
        mListSource = Nothing
        mSysArgs = Nothing

        ' Keep track of all open forms
        Application.Forms.Remove(Me)
    End Sub

    '  Events 
    '================
    Public Event IdChanged(value As Object)

    '  Public Properties 
    '======================

    <System.ComponentModel.Browsable(False)>
    Public Property BusinessObject As LayoutRegistry
        Get
            ' This returns Nothing when DataObject is some other type, so callers test for Nothing
            ' before use.
            If TypeOf (DataObject) Is LayoutRegistry Then
                Return DirectCast(DataObject, LayoutRegistry)
            Else
                Return Nothing
            End If
        End Get
        Set(value As LayoutRegistry)
            DataObject = value
        End Set
    End Property

    <System.ComponentModel.Browsable(False)>
    Public Property MessageID As Integer
        Get
            Return mnMessageID
        End Get
        Set(ByVal value As Integer)
            mnMessageID = value
        End Set
    End Property

    Overrides Property Id As Object
        Get
            Return mKeyValue
        End Get
        Set(value As Object)
            '  set the current form (BaseEditForm) Id property 
            Dim blnIdChanged = Not (Object.Equals(mKeyValue, value))
            mKeyValue = value
            ' IdChanged fires only on a real change. Object.Equals copes with Nothing, so
            ' assigning 0 over 0 raises nothing.
            If blnIdChanged = True Then RaiseEvent IdChanged(value)
        End Set
    End Property

    Public Property AppUserID As Integer
        Get
            Return CmbAppUserID.EditValue
        End Get
        Set(ByVal value As Integer)
            CmbAppUserID.EditValue = value
        End Set
    End Property

    Dim mAppUser As AppUser
    Public ReadOnly Property AppUser As AppUser
        Get
            ' The user record is created once and re-read only when AppUserID differs from the
            ' cached ID. An id of 0 gives a blank new record. A failed open drops the cache so the
            ' next read tries again, then throws.
            If mAppUser Is Nothing Then mAppUser = New AppUser(mSysArgs) : mAppUser.AddNew()
            With mAppUser
                If CInt(.ID) <> Me.AppUserID Then
                    If Me.AppUserID = 0 Then
                        .AddNew()
                    Else
                        Dim objResult = .OpenRecord(Me.AppUserID)
                        If objResult.Result <> Interfaces.IMethodResult.MethodResultStatus.Success Then
                            mAppUser = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record." & " " & objResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return mAppUser
        End Get
    End Property

    Private Sub AppUserIDControlLoad()
        ControlLoadsModule.CmbAppUserIdLoad(mSysArgs, CmbAppUserID, Interfaces.Constants.addItemIndex.addBlank, CreatedDateTime)
    End Sub

    Public Property LayoutBranchName As String
        Get
            Try
                ' This returns "" only when the value will not convert to String. A Nothing
                ' EditValue comes back as Nothing.
                Return TxtLayoutBranchName.EditValue
            Catch
                Return ""
            End Try
        End Get
        Set(ByVal value As String)
            ' Nothing and empty are both stored as "", so the editor never holds Nothing from this
            ' setter.
            If String.IsNullOrEmpty(value) = True Then TxtLayoutBranchName.EditValue = "" : Exit Property
            TxtLayoutBranchName.EditValue = value
        End Set
    End Property

    Public Property LayoutKey As String
        Get
            Try
                Return TxtLayoutKey.EditValue
            Catch
                Return ""
            End Try
        End Get
        Set(ByVal value As String)
            If String.IsNullOrEmpty(value) = True Then TxtLayoutKey.EditValue = "" : Exit Property
            TxtLayoutKey.EditValue = value
        End Set
    End Property

    Public Property LayoutName As String
        Get
            Try
                Return TxtLayoutName.EditValue
            Catch
                Return ""
            End Try
        End Get
        Set(ByVal value As String)
            If String.IsNullOrEmpty(value) = True Then TxtLayoutName.EditValue = "" : Exit Property
            TxtLayoutName.EditValue = value
        End Set
    End Property

    ''' <summary>
    ''' No control holds the XML. It changes only through SetUIData or the paste button.
    ''' </summary>
    Private mszLayoutXML As String
    Public Property LayoutXML As String
        Get
            Return mszLayoutXML
        End Get
        Set(ByVal value As String)
            mszLayoutXML = value
        End Set
    End Property

    Public Property IsPrivate As Boolean
        Get
            Return ChkIsPrivate.Checked
        End Get
        Set(ByVal value As Boolean)
            ChkIsPrivate.Checked = value
        End Set
    End Property

    Public Property IsLockedToUser As Boolean
        Get
            Return ChkIsLockedToUser.Checked
        End Get
        Set(ByVal value As Boolean)
            ChkIsLockedToUser.Checked = value
        End Set
    End Property

    Private mdteLastUpdatedDateTime As Date
    Public Property LastUpdatedDateTime As Date
        Get
            Return mdteLastUpdatedDateTime
        End Get
        Set(ByVal value As Date)
            mdteLastUpdatedDateTime = value
        End Set
    End Property

    Private mnLastUpdatedByAppUserID As Integer
    Public Property LastUpdatedByAppUserID As Integer
        Get
            Return mnLastUpdatedByAppUserID
        End Get
        Set(ByVal value As Integer)
            mnLastUpdatedByAppUserID = value
        End Set
    End Property

    Dim mLastUpdatedByAppUser As AppUser
    Public ReadOnly Property LastUpdatedByAppUser As AppUser
        Get
            ' This follows the same caching rule as AppUser. An id of 0 gives a blank record, and
            ' a failed open clears the cache and throws.
            If mLastUpdatedByAppUser Is Nothing Then mLastUpdatedByAppUser = New AppUser(mSysArgs) : mLastUpdatedByAppUser.AddNew()
            With mLastUpdatedByAppUser
                If CInt(.ID) <> Me.LastUpdatedByAppUserID Then
                    If Me.LastUpdatedByAppUserID = 0 Then
                        .AddNew()
                    Else
                        Dim objResult = .OpenRecord(Me.LastUpdatedByAppUserID)
                        If objResult.Result <> Interfaces.IMethodResult.MethodResultStatus.Success Then
                            mLastUpdatedByAppUser = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record." & " " & objResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return mLastUpdatedByAppUser
        End Get
    End Property

    Private mdteCreatedDateTime As Date
    Public Property CreatedDateTime As Date
        Get
            Return mdteCreatedDateTime
        End Get
        Set(ByVal value As Date)
            mdteCreatedDateTime = value
        End Set
    End Property

    Private mwConcurTimeStamp As Byte()
    ''' <summary>
    ''' The stamp is taken from the record on load and after each save, then handed back on the next
    ''' save.
    ''' </summary>
    Public Property ConcurTimeStamp As Byte()
        Get
            Return mwConcurTimeStamp
        End Get
        Set(ByVal value As Byte())
            mwConcurTimeStamp = value
        End Set
    End Property

    Public Property OldId As Object
        Get
            Return mOldKeyValue
        End Get
        Set(value As Object)
            mOldKeyValue = value
        End Set
    End Property

    '  Methods 
    '================
Public Function OpenFormDialog(ByVal id As Integer, ByVal defaultValues As List(Of DefaultValue)) As DialogResult
        '  general purpose method for opening a business object as a popup window (and returning the main Id)
        Me.DefaultValues = defaultValues
        ' If the record cannot be opened, the dialog is never shown.
        If Me.OpenRecord(id) = False Then Me.DialogResult = DialogResult.Cancel : Return DialogResult.Cancel
        BaseTabsRefresh()
        Return Me.ShowDialog()
    End Function

    Public Sub LoadListControls()
        '  loads the contents of any list related combo or listbox controls
        AppUserIDControlLoad()
    End Sub

    Public Sub OpenForm(id As Integer)
        '  general purpose method for opening a business object as a new window (ie not modal, but you will need to dispose the form yourself after closing)
        OpenForm(id, New List(Of DefaultValue))
    End Sub

    Public Sub OpenForm(id As Integer, defaultValues As List(Of DefaultValue))
        '  general purpose method for opening a business object as a new window (ie not modal, but you will need to dispose the form yourself after closing)
        Me.DefaultValues = defaultValues
        ' On failure the form disposes itself, so the caller must not use it afterwards.
        If Me.OpenRecord(id) = False Then Me.Close() : LayoutRegistryEdit_FormClosed(Me, New FormClosedEventArgs(CloseReason.None)) : Me.Dispose() : Exit Sub
        BaseTabsRefresh()
        Me.Show()
    End Sub

    Public Sub AddNew()
        '  init this form for a completely new record, but maintain the previous relationship defaults
        If CanIMoveOn() = False Then Exit Sub
        If OpenRecord(0) = False Then Exit Sub
        DirtyReset()
        FirstFocusSet(True)
    End Sub

Public Function OpenRecord(value As Integer) As Boolean
        '  open the given record
        If DataObject Is Nothing Then Throw New NullReferenceException("DataObject is not set, call Init first!")
        '  new record?
        If value = 0 Then
            DataObject.AddNew()
            BaseEditRecordState = BaseForms.BaseEditForm.BaseEditRecordStateIndex.NewRecord
        Else
            '  open record
            Dim objResult = BusinessObject.OpenRecord(value)
            If objResult.Result = Interfaces.IMethodResult.MethodResultStatus.Success Then
                '  existing record
                BaseEditRecordState = BaseForms.BaseEditForm.BaseEditRecordStateIndex.ExistingRecord
            Else
                '  record not found
                BaseEditRecordState = BaseForms.BaseEditForm.BaseEditRecordStateIndex.NoRecord
                ' A failed open marks the form NoRecord and leaves the controls as they were.
                mSysArgs.ShowErr(Me, objResult)
                Return False
            End If
        End If
        ' This must run before LoadListControls, because the user combo load is passed
        ' CreatedDateTime.
        CreatedDateTime = BusinessObject.CreatedDateTime
        LoadListControls()
        SetUIData()
        ' Defaults are applied only to new records. They run after SetUIData so they overwrite the
        ' blank values, and before DirtyReset so they do not count as user edits.
        If BaseEditRecordState = BaseForms.BaseEditForm.BaseEditRecordStateIndex.NewRecord Then MyBase.ApplyDefaultValues(Me)
        ' Id and OldId are set only after the UI is filled. A new record keeps 0 until it is first
        ' saved.
        Id = value
        OldId = value
        DirtyReset()
        ' UIHasErrors also copies the controls into the business object, so it is current and
        ' errors show as soon as the record opens.
        UIHasErrors()
        Return True
    End Function

Public Overloads Overrides Function IsNew() As Boolean
        '  Is this a Fresh New, theres a time gap between blank fresh new and first saved record.   
        If BusinessObject Is Nothing Then Return False
        Return BusinessObject.IsNew
    End Function

Public Overrides Function SaveRecord() As Boolean
        '  save stuff, in a transaction, so any failure reverts all database updates
        Dim objResult = FormIsValid()
        ' Validation failure stops the save before anything is re-read or written.
        If objResult.Result <> Interfaces.IMethodResult.MethodResultStatus.Success Then mSysArgs.ShowErr(Me, objResult) : Return False
        With BusinessObject
            If .IsNew = False Then
                '  open record
                objResult = .OpenRecord(OldId)
                If objResult.Result <> Interfaces.IMethodResult.MethodResultStatus.Success Then mSysArgs.ShowErr(Me, objResult) : Return False
            End If
            '  copy user interface values into this object
            GetUIData()
            '  if there are no changes then wont need to save, just close the form
            If .HasChanges = True Then
                ' With no changes nothing is written, but the form is still reset to clean and the
                ' message is still sent.
                objResult = .SaveRecord()
                Select Case objResult.Result
                    Case Interfaces.IMethodResult.MethodResultStatus.Failure
                        mSysArgs.ShowErr(Me, objResult)
                        Return False
                    Case Interfaces.IMethodResult.MethodResultStatus.Concurrency
                        ' Choosing OK opens the stored version in a second, non-modal window.
                        ' Either way this save fails and the form keeps its edits.
                        If MessageBoxShow(objResult.ErrorMessage & vbNewLine & "Re-open this record now?", Text, MessageBoxButtons.OKCancel, MessageBoxIcon.Question) = DialogResult.OK Then
                            Dim frmEdit As New Torvovia.WinUI.LayoutRegistryEdit(mSysArgs)
                            frmEdit.OpenForm(Id)
                            frmEdit.Text = "Re-opened: " & frmEdit.Text
                        End If
                        Return False
                    Case Interfaces.IMethodResult.MethodResultStatus.Success

                    Case Else
                        mSysArgs.ShowErr(Me, objResult)
                        Return False
                End Select
                '  copy back any values to have been updated in the postsave proc/trigger (normally identity Ids and ConcurTimeStamps)
                SavingParentRecord = True
                Me.Id = .ID
                ' Later saves of this form re-open the record by OldId, so it must follow the key
                ' assigned by the save.
                OldId = CInt(Id)
                Me.ConcurTimeStamp = .ConcurTimeStamp
                BaseEditRecordState = BaseForms.BaseEditForm.BaseEditRecordStateIndex.ExistingRecord
                SavingParentRecord = False
            End If
        End With
        DirtyReset()
        ' The message goes out only when a non-zero MessageID was set and an ObjectEvents hub
        ' exists. It carries the Id as text.
        If mnMessageID <> 0 Then
            If BusinessObject.SysArgs.ObjectEvents IsNot Nothing Then BusinessObject.SysArgs.ObjectEvents.SendMessage(mnMessageID, Id.ToString())
        End If

        Return True
    End Function

    Public Sub FirstFocusSet(ByVal [override] As Boolean)
        Try
            '  set the cursor to the first control to focus upon (but only once, overide to set again)
            If mbFirstFocusSet = True And [override] = False Then Exit Sub
            mbFirstFocusSet = True
            TxtLayoutName.Focus()
            Exit Sub

        Catch ex As Exception
        End Try
    End Sub

Public Function UIHasErrors() As Interfaces.IMethodResult
        '  validates each control one by one
        ErrorsClear()

        ' Errors are already cleared, so this returns with an empty error display.
        If BusinessObject Is Nothing Then Return New MethodResult(Interfaces.IMethodResult.MethodResultStatus.[Error], "Business Object not set.")

        ' copy user interface values into this object
        GetUIData()

        ' Business rules decide validity. Each result is attached to its control, and any result
        ' at all means failure.
        Dim results = BusinessObject.ValidateRecord
        AddErrorsToUI(results)
        If results.Count > 0 Then Return New MethodResult(results)
        Return New MethodResult(Interfaces.IMethodResult.MethodResultStatus.Success)
    End Function

    Private Sub DataBoundControlsInit()
        '  setup the databound controls for this form
        With Me
            AddDataBoundControl(.CmbAppUserID, "AppUserID")
            AddDataBoundControl(.TxtLayoutBranchName, "LayoutBranchName")
            AddDataBoundControl(.TxtLayoutKey, "LayoutKey")
            AddDataBoundControl(.TxtLayoutName, "LayoutName")
            AddDataBoundControl(.ChkIsPrivate, "IsPrivate")
            AddDataBoundControl(.ChkIsLockedToUser, "IsLockedToUser")
        End With
    End Sub

    '  Form Control Events 
    '========================
    Private Sub CmbAppUserID_EditValueChanged(sender As System.Object, e As System.EventArgs) Handles CmbAppUserID.EditValueChanged
        '  any common update here
        Try
            DirtyChanged()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Each control's Validated handler re-runs the whole record validation rather than checking
    ''' one field.
    ''' </summary>
    Private Sub CmbAppUserID_Validated(sender As System.Object, e As System.EventArgs) Handles CmbAppUserID.Validated
        '  limit the amount of finer error handling please
        UIHasErrors()
    End Sub

    Private Sub TxtLayoutBranchName_EditValueChanged(sender As System.Object, e As System.EventArgs) Handles TxtLayoutBranchName.EditValueChanged
        '  any common update here
        Try
            DirtyChanged()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub TxtLayoutBranchName_Validated(sender As System.Object, e As System.EventArgs) Handles TxtLayoutBranchName.Validated
        '  limit the amount of finer error handling please
        UIHasErrors()
    End Sub

    Private Sub TxtLayoutKey_EditValueChanged(sender As System.Object, e As System.EventArgs) Handles TxtLayoutKey.EditValueChanged
        '  any common update here
        Try
            DirtyChanged()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub TxtLayoutKey_Validated(sender As System.Object, e As System.EventArgs) Handles TxtLayoutKey.Validated
        '  limit the amount of finer error handling please
        UIHasErrors()
    End Sub

    Private Sub TxtLayoutName_EditValueChanged(sender As System.Object, e As System.EventArgs) Handles TxtLayoutName.EditValueChanged
        '  any common update here
        Try
            DirtyChanged()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub TxtLayoutName_Validated(sender As System.Object, e As System.EventArgs) Handles TxtLayoutName.Validated
        '  limit the amount of finer error handling please
        UIHasErrors()
    End Sub

    Private Sub ChkIsPrivate_EditValueChanged(sender As System.Object, e As System.EventArgs) Handles ChkIsPrivate.EditValueChanged
        '  any common update here
        Try
            DirtyChanged()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub ChkIsPrivate_Validated(sender As System.Object, e As System.EventArgs) Handles ChkIsPrivate.Validated
        '  limit the amount of finer error handling please
        UIHasErrors()
    End Sub

    Private Sub ChkIsLockedToUser_EditValueChanged(sender As System.Object, e As System.EventArgs) Handles ChkIsLockedToUser.EditValueChanged
        '  any common update here
        Try
            DirtyChanged()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub
    Private Sub ChkIsLockedToUser_Validated(sender As System.Object, e As System.EventArgs) Handles ChkIsLockedToUser.Validated
        '  limit the amount of finer error handling please
        UIHasErrors()
    End Sub

    '  BaseTabs event handling
    '====================================


    Private Sub XtraTabCtrlBase_SelectedPageChanged(ByVal sender As Object, ByVal e As DevExpress.XtraTab.TabPageChangedEventArgs) Handles XtraTabCtrlBase.SelectedPageChanged
        Try
            '  refresh any tab page objects
            BaseTabsRefresh()

        Catch ex As Exception
            mSysArgs.ShowErr(Name & "." & System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    Private Sub BaseTabsRefresh()
        '  refresh the currently selected tab page
        If ShowBaseTabControl = False Then Exit Sub
        Dim strActiveTabPageName As String = XtraTabCtrlBase.SelectedTabPage.Name
    End Sub

    Private Sub BaseTabsClose()

    End Sub


    Private Sub objObjectEvents_evtObjectChanged(ObjectType As String, Action As Interfaces.IObjectEvents.zalbeRexAction, Values As Object) Handles objObjectEvents.evtObjectChanged
        '  someone has deleted/modified something that may be showing on a combo, so requery current combo contents
        Try
            ' A new record has no stored creation time, so Now is used before any combo reload
            ' that depends on CreatedDateTime.
            If IsNew() = True Then Me.CreatedDateTime = Now
            Select Case ObjectType
                Case "LayoutRegistry"
                    Select Case Action
                        Case Interfaces.IObjectEvents.zalbeRexAction.Delete
                            If TypeOf (Values) Is System.Collections.IList Then
                                Dim nId As Integer
                                ' A delete payload must be a List(Of Integer) or a single id. Any
                                ' other IList fails this cast, and the handler below reports the
                                ' error.
                                For Each nId In DirectCast(Values, List(Of Integer))
                                    If mKeyValue.Equals(nId) Then
                                        ' Form should be closed 
                                        Close() : Exit Sub
                                    End If
                                Next
                            Else
                                Dim nId = CInt(Values)
                                If mKeyValue.Equals(nId) = False Then Exit Sub
                                ' Form should be closed 
                                Close()
                            End If
                        ' Any list refresh closes the form, whichever record it is showing.
                        Case Interfaces.IObjectEvents.zalbeRexAction.RefreshLists
                            ' Form should be closed to avoid duplicate key errors etc 
                            Close()
                    End Select

                ' Users may have been added or removed, so the owner combo is reloaded.
                Case "AppUser"
                    AppUserIDControlLoad()
            End Select
        Catch ex As Exception
            mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
        End Try
    End Sub
    Private Sub objObjectEvents_evtSendMessage(MessageId As Long, Message As Object) Handles objObjectEvents.evtSendMessage

    End Sub

    '  Functions 
    '====================
    Private Sub FirstFocusSet()
        '  set the cursor to the first control to focus upon
        FirstFocusSet(False)
    End Sub

    Private Function FormIsValid() As Interfaces.IMethodResult
        If BusinessObject Is Nothing Then Return New MethodResult(Interfaces.IMethodResult.MethodResultStatus.[Error], "Business Object not set.")

        Return UIHasErrors()
    End Function

    Private Sub GetUIData()
        '  copy user interface values into this object
        With BusinessObject
            .AppUserID = Me.AppUserID
            .LayoutBranchName = Me.LayoutBranchName
            .LayoutKey = Me.LayoutKey
            .LayoutName = Me.LayoutName
            .LayoutXML = Me.LayoutXML
            .IsPrivate = Me.IsPrivate
            .IsLockedToUser = Me.IsLockedToUser

            .LastUpdatedByAppUserID = Me.LastUpdatedByAppUserID
            .ConcurTimeStamp = Me.ConcurTimeStamp
        End With
    End Sub

    Private Sub SetUIData()
        '   copy values from this object into the user interface 
        With BusinessObject
            Me.AppUserID = .AppUserID
            Me.LayoutBranchName = .LayoutBranchName
            Me.LayoutKey = .LayoutKey
            Me.LayoutName = .LayoutName
            Me.LayoutXML = .LayoutXML
            Me.IsPrivate = .IsPrivate
            Me.IsLockedToUser = .IsLockedToUser

            Me.LastUpdatedDateTime = .LastUpdatedDateTime
            Me.LastUpdatedByAppUserID = .LastUpdatedByAppUserID
            Me.CreatedDateTime = .CreatedDateTime
            Me.ConcurTimeStamp = .ConcurTimeStamp
        End With
    End Sub

    Protected Overrides Sub AfterWalkObjects(sender As Object)
        MyBase.AfterWalkObjects(sender)

        ' Shift is read at the moment the objects are walked, so a super administrator must hold
        ' it then to see the panel. Every other case hides the panel again.
        If mSysArgs.IsSuperAdminUser = True AndAlso My.Computer.Keyboard.ShiftKeyDown = True Then
            TorvoviaOnlyPanel.Visible = True
        Else
            TorvoviaOnlyPanel.Visible = False
        End If
    End Sub

    Private Sub BtnCopyLayoutXML_Click(sender As Object, e As EventArgs) Handles BtnCopyLayoutXML.Click
        If String.IsNullOrEmpty(LayoutXML) Then Exit Sub
        My.Computer.Clipboard.SetText(LayoutXML)
    End Sub

    Private Sub BtnPasteLayoutXml_Click(sender As Object, e As EventArgs) Handles BtnPasteLayoutXml.Click
        ' LayoutXML has no control, so DirtyChanged is raised by hand to get the paste saved.
        ' Surrounding whitespace is trimmed, and an empty clipboard clears the XML.
        LayoutXML = Trim(My.Computer.Clipboard.GetText)
        DirtyChanged()
    End Sub
End Class
