' Edits one ReportCriteriaControlFilterArgument record: a saved set of report criteria with a
' name, description, user, group, owner, locked flag, settings XML and grid layout XML. OpenRecord
' loads a record or creates one, then SetUiData copies the business object into the form's
' controls and fields. GetUiData copies them back before every validation and save. SaveRecord
' validates, re-reads an existing record by OldId, applies the form's values, saves, and then
' notifies ReportForm, ReportTemplateDisplayControlUI and any message listener. The form adds
' itself to Application.Forms when built and removes itself when closed.
#Region "IMPORTS"
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports Torvovia.WinUI.BaseForms
#End Region

Public Class ReportCriteriaControlFilterArgumentEdit
    Inherits BaseForms.BaseEditForm

    ''' <summary>
    ''' Raised by the Id setter only when the new value differs from the old one under
    ''' Object.Equals; this form handles it to refresh its tabs.
    ''' </summary>
    Public Event IdChanged(ByVal value As Object)

#Region " Constructors "

    ''' <summary>
    ''' Uses the shared BaseBusinessClass.SysArgsCommon and no list source, so a new, empty business
    ''' object is created in NewCommon.
    ''' </summary>
    Public Sub New()
        Me.New(BaseBusinessClass.SysArgsCommon, Nothing)
    End Sub

    Public Sub New(ByVal sysArgs As Interfaces.ISystemArguments)
        Me.New(sysArgs, Nothing)
    End Sub

    ''' <summary>
    ''' Delegates to the two-argument overload, which throws ArgumentNullException when
    ''' businessObject is Nothing.
    ''' </summary>
    Public Sub New(ByVal businessObject As ReportCriteriaControlFilterArgument)
        Me.New(businessObject, Nothing)
    End Sub

    ''' <summary>
    ''' DataObject is not assigned here, so NewCommon creates a fresh
    ''' ReportCriteriaControlFilterArgument for these arguments.
    ''' </summary>
    Public Sub New(ByVal sysArgs As Interfaces.ISystemArguments, ByVal listSource As IFormListHelper)
        MyBase.New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        NewCommon(sysArgs, listSource)
    End Sub

    Public Sub New(ByVal businessObject As ReportCriteriaControlFilterArgument, ByVal listSource As IFormListHelper)
        MyBase.New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        If businessObject Is Nothing Then
            Throw New ArgumentNullException("businessObject", "businessObject is null.")
        Else
            DataObject = businessObject
            NewCommon(businessObject.SysArgs, listSource)
        End If
    End Sub

    ''' <summary>
    ''' Shared tail of both constructor paths. It stores the system arguments, which are required,
    ''' and makes sure a business object exists before the controls are bound. It then registers the
    ''' form.
    ''' </summary>
    Private Sub NewCommon(ByVal sysArgs As Interfaces.ISystemArguments, ByVal listSource As IFormListHelper)
        If sysArgs Is Nothing Then
            Throw New ArgumentNullException("sysArgs", "sysArgs is null.")
        Else
            mSysArgs = sysArgs
        End If

        mListSource = listSource

        If DataObject Is Nothing Then
            DataObject = New ReportCriteriaControlFilterArgument(sysArgs)
        End If

        DataBoundControlsInit()

        ' Balanced by Application.Forms.Remove in the FormClosed handler.
        Application.Forms.Add(Me)
    End Sub

#End Region

#Region " Report Criteria Control UI"
    ''' <summary>
    ''' Optional live criteria control; when set, SetUiData takes the settings XML, layout XML and
    ''' control Id from it rather than only from the stored record.
    ''' </summary>
    <System.ComponentModel.Browsable(False),
    System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Property ReportCriteriaControlUI As IReportCriteriaControl

#End Region

    ''' <summary>
    ''' When set, it is told after every successful SaveRecord through
    ''' AfterReportCriteriaSaveFilterArgument.
    ''' </summary>
    Public Property ReportTemplateDisplayControlUI() As ReportTemplateDisplayControl


    ''' <summary>
    ''' When set, SaveRecord makes it reload the criteria by the saved Id and refresh its record
    ''' state.
    ''' </summary>
    Public Property ReportForm As IReportForm

#Region " Business Object "
    ''' <summary>
    ''' Returns Nothing when DataObject holds some other type; IsNew, UiHasErrors and FormIsValid
    ''' check for that case.
    ''' </summary>
    <System.ComponentModel.Browsable(False)>
    Public Property BusinessObject() As ReportCriteriaControlFilterArgument
        Get
            If TypeOf DataObject Is ReportCriteriaControlFilterArgument Then
                Return DirectCast(DataObject, ReportCriteriaControlFilterArgument)
            Else
                Return Nothing
            End If
        End Get
        Set(ByVal value As ReportCriteriaControlFilterArgument)
            DataObject = value
        End Set
    End Property

#End Region

#Region " Public Properties "

    ''' <summary>
    ''' When non-zero, SaveRecord sends the saved Id as text under this message id through
    ''' SysArgs.ObjectEvents after a successful save.
    ''' </summary>
    <System.ComponentModel.Browsable(False)>
    Public Property MessageId() As Integer
        Get
            Return mnMessageId
        End Get
        Set(ByVal value As Integer)
            mnMessageId = value
        End Set
    End Property

    ''' <summary>
    ''' Setting the same key twice raises IdChanged only once, and Nothing replaced by Nothing
    ''' raises nothing.
    ''' </summary>
    Public Overrides Property Id() As Object
        Get
            Return mKeyValue
        End Get
        Set(ByVal value As Object)
            Dim idHasChanged As Boolean = Not Object.Equals(mKeyValue, value)
            mKeyValue = value
            If idHasChanged Then
                RaiseEvent IdChanged(value)
            End If
        End Set
    End Property

    ''' <summary>
    ''' Kept in a field, not a control; GetUiData writes it to the business object and the
    ''' ReportCriteriaControl property opens the matching record from it.
    ''' </summary>
    Public Property ReportCriteriaControlId() As System.Guid
        Get
            Return mReportCriteriaControlId
        End Get
        Set(ByVal value As System.Guid)
            mReportCriteriaControlId = value
        End Set
    End Property

    ''' <summary>
    ''' Reads the combo's EditValue through CInt, so an empty combo (EditValue Nothing) reads as 0,
    ''' which the AppUser property treats as "no user".
    ''' </summary>
    Public Property AppUserId() As Integer
        Get
            Return CInt(CmbAppUserID.EditValue)
        End Get
        Set(ByVal value As Integer)
            CmbAppUserID.EditValue = value
        End Set
    End Property

    ''' <summary>
    ''' Lazily creates a cached AppUser and re-syncs it with the combo on every read. For example,
    ''' if the combo holds 5 and the cache holds user 3, OpenRecord(5) is called; a value of 0 gives
    ''' a blank new record instead. If the open fails, the cache is cleared before the exception so
    ''' the next read starts over.
    ''' </summary>
    <System.ComponentModel.Browsable(False),
     System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public ReadOnly Property AppUser() As AppUser
        Get
            If mAppUser Is Nothing Then
                mAppUser = New AppUser(mSysArgs)
                mAppUser.AddNew()
            End If
            With mAppUser
                If CInt(.ID) <> AppUserId Then
                    If AppUserId = 0 Then
                        .AddNew()
                    Else
                        Dim mrAppUser As IMethodResult = .OpenRecord(AppUserId)
                        If mrAppUser.Result <> IMethodResult.MethodResultStatus.ssmrsSuccess Then
                            mAppUser = Nothing
                            Throw New ApplicationException("Unable to open AppUser record. " + mrAppUser.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return mAppUser
        End Get
    End Property

    Public Property AppUserGroupId() As Integer
        Get
            Return CInt(CmbAppUserGroupID.EditValue)
        End Get
        Set(ByVal value As Integer)
            CmbAppUserGroupID.EditValue = value
        End Set
    End Property

    ''' <summary>
    ''' Same lazy, self-syncing pattern as AppUser, driven by the group combo; 0 yields a blank new
    ''' group and a failed open clears the cache and throws.
    ''' </summary>
    <System.ComponentModel.Browsable(False),
     System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public ReadOnly Property AppUserGroup() As AppUserGroup
        Get
            If mAppUserGroup Is Nothing Then
                mAppUserGroup = New AppUserGroup(mSysArgs)
                mAppUserGroup.AddNew()
            End If
            With mAppUserGroup
                If CInt(.ID) <> AppUserGroupId Then
                    If AppUserGroupId = 0 Then
                        .AddNew()
                    Else
                        Dim mrAppUserGroup As IMethodResult = .OpenRecord(AppUserGroupId)
                        If mrAppUserGroup.Result <> IMethodResult.MethodResultStatus.ssmrsSuccess Then
                            mAppUserGroup = Nothing
                            Throw New ApplicationException("Unable to open AppUserGroup record. " + mrAppUserGroup.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return mAppUserGroup
        End Get
    End Property

    ''' <summary>
    ''' Any failure converting EditValue yields an empty string, and the setter turns Nothing into
    ''' "", so callers never see Nothing here.
    ''' </summary>
    Public Property CriteriaName() As String
        Get
            Try
                Return CStr(TxtCriteriaName.EditValue)
            Catch
                Return ""
            End Try
        End Get
        Set(ByVal value As String)
            If String.IsNullOrEmpty(value) = True Then
                TxtCriteriaName.EditValue = ""
            Else
                TxtCriteriaName.EditValue = value
            End If
        End Set
    End Property

    Public Property CriteriaDescription() As String
        Get
            Try
                ' An editor with empty display text returns "" without converting EditValue.
                If Len(MEdtCriteriaDescription.Text) = 0 Then Return "" Else Return CStr(MEdtCriteriaDescription.EditValue)
            Catch
                Return ""
            End Try
        End Get
        Set(ByVal value As String)
            If String.IsNullOrEmpty(value) = True Then
                MEdtCriteriaDescription.EditValue = ""
            Else
                MEdtCriteriaDescription.EditValue = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' SettingsXml and the two layout XML properties have no control; they only carry values
    ''' between SetUiData and GetUiData, and SetUiData may overwrite them from
    ''' ReportCriteriaControlUI.
    ''' </summary>
    Public Property SettingsXml() As String
        Get
            Return mszSettingsXml
        End Get
        Set(ByVal value As String)
            mszSettingsXml = value
        End Set
    End Property

    Public Property GridLayoutXML() As String
        Get
            Return mszGridLayoutXML
        End Get
        Set(ByVal value As String)
            mszGridLayoutXML = value
        End Set
    End Property

    Public Property PivotGridLayoutXML() As String
        Get
            Return mszPivotGridLayoutXML
        End Get
        Set(ByVal value As String)
            mszPivotGridLayoutXML = value
        End Set
    End Property

    Public Property CreatedDateTime() As Date
        Get
            Return mdteCreatedDateTime
        End Get
        Set(ByVal value As Date)
            mdteCreatedDateTime = value
        End Set
    End Property

    Public Property DeletedDate() As Date
        Get
            Return mdteDeletedDate
        End Get
        Set(ByVal value As Date)
            mdteDeletedDate = value
        End Set
    End Property

    ''' <summary>
    ''' The concurrency stamp goes to the business object in GetUiData and is refreshed from it
    ''' after each successful save.
    ''' </summary>
    Public Property ConcurTimeStamp() As Byte()
        Get
            Return mwConcurTimeStamp
        End Get
        Set(ByVal value As Byte())
            mwConcurTimeStamp = value
        End Set
    End Property

    Public Property DateLastModified() As Date
        Get
            Return mdteDateLastModified
        End Get
        Set(ByVal value As Date)
            mdteDateLastModified = value
        End Set
    End Property

    ''' <summary>
    ''' Same 0-for-empty reading as AppUserId, from the owner combo.
    ''' </summary>
    Public Property AppUserOwnerId() As Integer
        Get
            Return CInt(cmbAppUserOwnerID.EditValue)
        End Get
        Set(ByVal value As Integer)
            cmbAppUserOwnerID.EditValue = value
        End Set
    End Property

    ''' <summary>
    ''' Uses its own cache, separate from AppUser, so owner and user can hold different records;
    ''' otherwise it syncs in the same way.
    ''' </summary>
    <System.ComponentModel.Browsable(False),
     System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public ReadOnly Property AppUserOwner() As AppUser
        Get
            If mAppUserOwner Is Nothing Then
                mAppUserOwner = New AppUser(mSysArgs)
                mAppUserOwner.AddNew()
            End If
            With mAppUserOwner
                If CInt(.ID) <> AppUserOwnerId Then
                    If AppUserOwnerId = 0 Then
                        .AddNew()
                    Else
                        Dim mrAppUser As IMethodResult = .OpenRecord(AppUserOwnerId)
                        If mrAppUser.Result <> IMethodResult.MethodResultStatus.ssmrsSuccess Then
                            mAppUserOwner = Nothing
                            Throw New ApplicationException("Unable to open AppUser record. " + mrAppUser.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return mAppUserOwner
        End Get
    End Property

    Public Property Locked() As Boolean
        Get
            Return chkLocked.Checked
        End Get
        Set(ByVal value As Boolean)
            chkLocked.Checked = value
        End Set
    End Property

    Public Property OldId() As Object
        Get
            Return mOldKeyValue
        End Get
        Set(ByVal value As Object)
            mOldKeyValue = value
        End Set
    End Property

    ''' <summary>
    ''' Fills the three combos, passing CreatedDateTime to each loader, and resets each selection to
    ''' 0. OpenRecord calls this after setting CreatedDateTime and before SetUiData, so the record's
    ''' real ids are put back afterwards; calling it later would blank them.
    ''' </summary>
    Public Sub LoadListControls()

        ControlLoadsModule.CmbAppUserIdLoad(mSysArgs, CmbAppUserID, Constants.addItemIndex.indexAddItem, CreatedDateTime)
        AppUserId = 0

        ControlLoadsModule.CmbAppUserGroupIdLoad(mSysArgs, CmbAppUserGroupID, Constants.addItemIndex.indexAddItem, CreatedDateTime)
        AppUserGroupId = 0

        ControlLoadsModule.CmbAppUserIdLoad(mSysArgs, cmbAppUserOwnerID, Constants.addItemIndex.indexAddItem, CreatedDateTime)
        AppUserOwnerId = 0

    End Sub

    ''' <summary>
    ''' Opens with an empty list of default values.
    ''' </summary>
    Public Overloads Sub OpenForm(id As Guid)
        OpenForm(id, New List(Of DefaultValue))
    End Sub

    ''' <summary>
    ''' DefaultValues is stored before OpenRecord because OpenRecord applies it to new records. Tabs
    ''' and security are set only when the open succeeds; otherwise the form is closed.
    ''' </summary>
    Public Overloads Sub OpenForm(id As Guid, ByVal defaultValues As List(Of DefaultValue))
        Me.DefaultValues = defaultValues

        If OpenRecord(id) Then
            BaseTabsRefresh()
            ApplyCustomSecurity()
            Show()
        Else
            Close()
        End If
    End Sub

    ''' <summary>
    ''' CanIMoveOn gates leaving the current record. Passing Nothing as a Guid gives Guid.Empty, so
    ''' OpenRecord takes its new-record branch.
    ''' </summary>
    Public Overloads Sub AddNew()
        If CanIMoveOn() Then
            If OpenRecord(Nothing) Then
                DirtyReset()
                FirstFocusSet(True)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Guid.Empty creates a new record and any other value opens that record. A failed open sets
    ''' NoRecord, shows the error and returns False without touching the controls. On success, the
    ''' combos are reloaded, then the UI is filled, and defaults are applied to new records. Id and
    ''' OldId are both set to the requested value, so a new record starts with Guid.Empty in both.
    ''' </summary>
    Public Overloads Function OpenRecord(ByVal value As Guid) As Boolean
        If DataObject Is Nothing Then
            Throw New NullReferenceException("DataObject is not set, call Init first!")
        End If

        If value = Guid.Empty Then
            DataObject.AddNew()
            BaseEditRecordState = BaseEditForm.BaseEditRecordStateIndex.NewRecord
        Else
            Dim mrOpenRecord As IMethodResult = BusinessObject.OpenRecord(value)
            If mrOpenRecord.Result = IMethodResult.MethodResultStatus.ssmrsSuccess Then
                BaseEditRecordState = BaseEditForm.BaseEditRecordStateIndex.ExistingRecord
            Else
                BaseEditRecordState = BaseEditForm.BaseEditRecordStateIndex.NoRecord
                mSysArgs.ShowErr(Me, mrOpenRecord)
                Return False
            End If
        End If

        ' Set first because LoadListControls passes it to each combo loader.
        CreatedDateTime = BusinessObject.CreatedDateTime
        LoadListControls()
        SetUiData()
        ' Defaults are applied after SetUiData so they replace the blank values of a new record.
        If (BaseEditRecordState = BaseEditForm.BaseEditRecordStateIndex.NewRecord) Then
            ApplyDefaultValues(Me)
        End If
        Id = value
        OldId = value
        ' Clears the dirty state after loading and defaults, so they do not count as user edits;
        ' UiHasErrors then shows any validation errors at once.
        DirtyReset()
        UiHasErrors()
        Return True
    End Function

    ''' <summary>
    ''' With no business object the form reports False rather than failing.
    ''' </summary>
    Public Overrides Function IsNew() As Boolean
        If BusinessObject Is Nothing Then
            Return False
        End If
        Return BusinessObject.IsNew
    End Function


    ''' <summary>
    ''' Validates first, which also copies the controls into the business object. An existing record
    ''' is then re-read by OldId and the form's values are applied on top. The record is saved only
    ''' if it then reports changes. A record with no changes still runs the notifications and
    ''' returns True. Each failure shows its error and returns False.
    ''' </summary>
    Public Overrides Function SaveRecord() As Boolean

        Dim mrSaveRecord As IMethodResult = FormIsValid()
        If mrSaveRecord.Result <> IMethodResult.MethodResultStatus.ssmrsSuccess Then
            mSysArgs.ShowErr(Me, mrSaveRecord)
            Return False
        End If

        With BusinessObject
            ' Re-reading by OldId loads the current stored state; GetUiData then re-applies every
            ' form value, so HasChanges compares the form against what is stored now.
            If Not .IsNew Then
                mrSaveRecord = .OpenRecord(OldId)
                If mrSaveRecord.Result <> IMethodResult.MethodResultStatus.ssmrsSuccess Then
                    mSysArgs.ShowErr(Me, mrSaveRecord)
                    Return False
                End If
            End If

            GetUiData()

            If .HasChanges = True Then
                mrSaveRecord = .SaveRecord
                Select Case mrSaveRecord.Result
                    Case IMethodResult.MethodResultStatus.ssmrsFailure
                        mSysArgs.ShowErr(Me, mrSaveRecord)
                        Return False
                    Case IMethodResult.MethodResultStatus.ssmrsHasBeenDeleted
                        ' If the user answers OK, a second edit form opens on the same Id. Either
                        ' answer returns False.
                        Dim result As DialogResult = MessageBoxShow(mrSaveRecord.ErrorMessage + vbNewLine + "Re-open this record now?", Text, System.Windows.Forms.MessageBoxButtons.OKCancel, System.Windows.Forms.MessageBoxIcon.Question)
                        If result = Windows.Forms.DialogResult.OK Then
                            Dim newEditForm As New ReportCriteriaControlFilterArgumentEdit(mSysArgs)
                            newEditForm.OpenForm(Id)
                            newEditForm.Text = "Re-opened: " & newEditForm.Text
                        End If
                        Return False
                    ' The empty Success case lets a successful save reach the common-save steps
                    ' instead of falling into Case Else.
                    Case IMethodResult.MethodResultStatus.ssmrsSuccess
                    Case Else
                        mSysArgs.ShowErr(Me, mrSaveRecord)
                        Return False
                End Select

                'Common Save
                SavingParentRecord = True
                ' For a new record this changes Id from Guid.Empty to the generated key, raising
                ' IdChanged and refreshing the tabs.
                Id = .ID
                ' OldId is kept as a Guid so the next save's OpenRecord(OldId) re-reads the record
                ' under its new key.
                OldId = CType(Id, Guid)
                ConcurTimeStamp = .ConcurTimeStamp
                BaseEditRecordState = BaseEditForm.BaseEditRecordStateIndex.ExistingRecord
                SavingParentRecord = False
                'End Common Save
            End If

            'Special Save - Lookups / Note Child Lists / Arrays
            If ShowBaseTabControl() Then
                Select Case String.Empty
                    Case Else
                End Select
            End If

            ' Lets the owning report form reload the saved criteria by its Id and refresh its
            ' record state.
            If Me.ReportForm IsNot Nothing Then
                With Me.ReportForm
                    .LoadCriteriaByID(Id)
                    .RecordStateRefresh()
                End With
            End If

            If ReportTemplateDisplayControlUI IsNot Nothing Then
                ReportTemplateDisplayControlUI.AfterReportCriteriaSaveFilterArgument()
            End If

            ' Cleared only after the save and the notifications, so a failure earlier leaves the
            ' form dirty.
            DirtyReset()
        End With

        ' Sends only when a message id was set and the system arguments provide an ObjectEvents
        ' channel.
        If mnMessageId <> 0 Then
            If BusinessObject.SysArgs.ObjectEvents IsNot Nothing Then
                BusinessObject.SysArgs.ObjectEvents.SendMessage(mnMessageId, Id.ToString)
            End If
        End If

        Return True
    End Function


    ''' <summary>
    ''' Clears the shown errors, copies the controls into the business object and validates it. Each
    ''' result is shown on the form. Because of that copy, every call also updates the business
    ''' object. It returns success when the result list is empty and otherwise a result wrapping the
    ''' list. It runs after each open and after every control's Validated event.
    ''' </summary>
    Public Function UiHasErrors() As IMethodResult

        ErrorsClear()

        If BusinessObject Is Nothing Then
            Return New MethodResult(IMethodResult.MethodResultStatus.ssmrsExternalSystemError, "Business Object not set.")
        End If

        GetUiData()
        Dim Results As List(Of IValidateRecordResult) = BusinessObject.ValidateRecord
        AddErrorsToUI(Results)
        If Results.Count > 0 Then
            Return New MethodResult(Results)
        Else
            Return New MethodResult(IMethodResult.MethodResultStatus.ssmrsSuccess)
        End If

    End Function

    ''' <summary>
    ''' Set by the first FirstFocusSet call so later calls without override leave focus alone.
    ''' </summary>
    Private mbFirstFocusSet As Boolean
    Private mnMessageId As Integer
    Private mKeyValue As Object 'The new id value if a browse list exists.
    Private mOldKeyValue As Object 'The old id value
    Private mReportCriteriaControlId As System.Guid
    ''' <summary>
    ''' Caches for the lazily loaded AppUser, AppUserGroup and AppUserOwner properties.
    ''' </summary>
    Private mAppUser As Torvovia.Core.AppUser
    Private mAppUserGroup As Torvovia.Core.AppUserGroup
    Private mszSettingsXml As String
    Private mszGridLayoutXML As String
    Private mszPivotGridLayoutXML As String
    Private mdteCreatedDateTime As Date
    Private mdteDeletedDate As Date
    Private mwConcurTimeStamp As Byte()
    Private mdteDateLastModified As Date
    Private mAppUserOwner As Torvovia.Core.AppUser

#End Region

#Region " Common Edit Form Code "

    ''' <summary>
    ''' Pairs each editor with a property name; the names match the properties GetUiData writes.
    ''' </summary>
    Private Sub DataBoundControlsInit()
        AddDataBoundControl(CmbAppUserID, "AppUserID")
        AddDataBoundControl(CmbAppUserGroupID, "AppUserGroupID")
        AddDataBoundControl(TxtCriteriaName, "CriteriaName")
        AddDataBoundControl(MEdtCriteriaDescription, "CriteriaDescription")
        AddDataBoundControl(cmbAppUserOwnerID, "AppUserOwnerID")
        AddDataBoundControl(chkLocked, "Locked")

    End Sub

#Region " Form Specific Code "

#Region " AppUserId "

    ''' <summary>
    ''' Each EditValueChanged handler only marks the form dirty; any exception is shown to the user
    ''' rather than rethrown.
    ''' </summary>
    Private Sub CmbAppUserId_EditValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbAppUserID.EditValueChanged
        Try
            DirtyChanged()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Leaving any bound control re-validates the whole record, not just that field.
    ''' </summary>
    Private Sub CmbAppUserId_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbAppUserID.Validated
        UiHasErrors()
    End Sub

#End Region

#Region " AppUserGroupId "

    Private Sub CmbAppUserGroupId_EditValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbAppUserGroupID.EditValueChanged
        Try
            DirtyChanged()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub CmbAppUserGroupId_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbAppUserGroupID.Validated
        UiHasErrors()
    End Sub

#End Region

#Region " CriteriaName "

    Private Sub TxtCriteriaName_EditValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtCriteriaName.EditValueChanged
        Try
            DirtyChanged()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub TxtCriteriaName_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtCriteriaName.Validated
        UiHasErrors()
    End Sub

#End Region

#Region " CriteriaDescription "

    Private Sub MEdtCriteriaDescription_EditValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MEdtCriteriaDescription.EditValueChanged
        Try
            DirtyChanged()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub MEdtCriteriaDescription_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MEdtCriteriaDescription.Validated
        UiHasErrors()
    End Sub

#End Region

#Region " AppUserOwnerId "

    Private Sub CmbAppUserOwnerId_EditValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbAppUserOwnerID.EditValueChanged
        Try
            DirtyChanged()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub CmbAppUserOwnerId_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbAppUserOwnerID.Validated
        UiHasErrors()
    End Sub

#End Region

#Region " Locked "

    Private Sub ChkLocked_EditValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkLocked.EditValueChanged
        Try
            DirtyChanged()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub ChkLocked_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkLocked.Validated
        UiHasErrors()
    End Sub

#End Region

#End Region

#Region " XtraTabControl - Controls against the session TabPage "

    ''' <summary>
    ''' Switching tabs re-runs BaseTabsRefresh; errors are reported with the form and method name.
    ''' </summary>
    Private Sub XtraTabCtrlBase_SelectedPageChanged(ByVal sender As Object, ByVal e As DevExpress.XtraTab.TabPageChangedEventArgs) Handles XtraTabCtrlBase.SelectedPageChanged
        Try
            BaseTabsRefresh()
        Catch ex As Exception
            mSysArgs.ShowErr(Me.Name & "." & System.Reflection.MethodBase.GetCurrentMethod().Name, ex)
        End Try
    End Sub

    Private Sub BaseTabsRefresh()
        If ShowBaseTabControl() = True Then
            Select Case XtraTabCtrlBase.SelectedTabPage.Name
                Case Else
            End Select
        End If
    End Sub

    Private Sub BaseTabsClose()
    End Sub

#End Region

#Region " IObjectEvents Code "

    ''' <summary>
    ''' Closes the form when another part of the program reports this record deleted, or reports any
    ''' cancel for this object type. For deletes, values is either a list of keys or one Guid,
    ''' compared with the current key. If no key has been set yet, mKeyValue is Nothing and Equals
    ''' throws; the Catch reports that.
    ''' </summary>
    Private Sub objObjectEvents_evtObjectChanged(ByVal objectType As String, ByVal action As Torvovia.Interfaces.IObjectEvents.zalbeRexAction, ByVal values As Object) Handles objObjectEvents.evtObjectChanged
        Try
            Select Case objectType
                Case "ReportCriteriaControlFilterArgument"
                    Select Case action
                        Case IObjectEvents.zalbeRexAction.rDeleted
                            Dim bDeleted As Boolean
                            If TypeOf values Is IList Then
                                bDeleted = DirectCast(values, Collections.Generic.List(Of Object)).Any(Function(thisId) mKeyValue.Equals(thisId))
                            Else
                                bDeleted = mKeyValue.Equals(CType(values, System.Guid))
                            End If
                            If bDeleted Then
                                Me.Close()
                            End If
                        ' A cancel closes the form whatever values holds.
                        Case IObjectEvents.zalbeRexAction.rCancelled
                            Me.Close()
                    End Select
            End Select
        Catch ex As Exception
            mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & System.Reflection.MethodBase.GetCurrentMethod().Name, ex)
        End Try
    End Sub

    Private Sub objObjectEvents_evtSendMessage(ByVal messageId As Long, ByVal message As Object) Handles objObjectEvents.evtSendMessage
        'Does nothing for this child form, it can be used by a class to pass out data
    End Sub

#End Region

#End Region

#Region " Custom Code "

#Region " Form Events - Do not Change "

    ''' <summary>
    ''' The base form's Add button starts a new record through AddNew, including the CanIMoveOn
    ''' check.
    ''' </summary>
    Private Sub ReportCriteriaControlFilterArgumentEdit_AddButtonClicked(ByRef cancel As Boolean) Handles Me.AddButtonClicked
        AddNew()
    End Sub

    ''' <summary>
    ''' Closes the form only when SaveRecord returns True and SaveClosesForm is set; a failed save
    ''' keeps it open.
    ''' </summary>
    Private Sub ReportCriteriaControlFilterArgumentEdit_SaveButtonClicked(ByRef cancel As Boolean) Handles Me.SaveButtonClicked
        Try
            If Not SaveRecord() Then Exit Sub
            If Me.SaveClosesForm = True Then Me.Close()
        Catch ex As Exception
            mSysArgs.ShowErr(System.Reflection.MethodBase.GetCurrentMethod().Name, ex)
        End Try
    End Sub

    Private Sub ReportCriteriaControlFilterArgumentEdit_CancelButtonClicked(ByRef cancel As Boolean) Handles Me.CancelButtonClicked
        Try
            Me.Close()
        Catch ex As Exception
            mSysArgs.ShowErr(System.Reflection.MethodBase.GetCurrentMethod().Name, ex)
        End Try
    End Sub

    ''' <summary>
    ''' A Nothing id becomes Guid.Empty through the typed If, which opens a new record. cancel is
    ''' True when the open fails.
    ''' </summary>
    Private Sub ReportCriteriaControlFilterArgumentEdit_DoOpenRecord(ByVal id As Object, ByRef cancel As Boolean) Handles Me.DoOpenRecord
        cancel = Not OpenRecord(If(id Is Nothing, Nothing, DirectCast(id, System.Guid)))
    End Sub

    ''' <summary>
    ''' Any exception from SaveRecord also sets cancel, so the caller treats it as a failed save.
    ''' </summary>
    Private Sub ReportCriteriaControlFilterArgumentEdit_DoSaveRecord(ByRef cancel As Boolean) Handles Me.DoSaveRecord
        Try
            cancel = Not SaveRecord()
        Catch ex As Exception
            cancel = True
            mSysArgs.ShowErr(System.Reflection.MethodBase.GetCurrentMethod().Name, ex)
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' The icon is cosmetic, so any failure loading it is ignored.
    ''' </summary>
    Private Sub ReportCriteriaControlFilterArgumentEdit_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        Try
            Me.Icon = ObjectImageManager.IconFromBitmap(CType(ObjectImageManager.LoadObjectImage(GetType(ReportCriteriaControlFilterArgument).Name), Bitmap))
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Forces focus onto the criteria name each time the form is first shown.
    ''' </summary>
    Private Sub ReportCriteriaControlFilterArgumentEdit_Shown(sender As Object, e As System.EventArgs) Handles Me.Shown
        Try
            FirstFocusSet(True)
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Runs on every real key change, including the change a new record gets on its first save.
    ''' </summary>
    Private Sub ReportCriteriaControlFilterArgumentEdit_IdChanged(value As Object) Handles Me.IdChanged
        Try
            BaseTabsRefresh()
        Catch ex As Exception
            mSysArgs.ShowErr(Me.Name & "." & System.Reflection.MethodBase.GetCurrentMethod().Name, ex)
        End Try
    End Sub

    Private mListSource As IFormListHelper

    ''' <summary>
    ''' CanIMoveOn decides whether unsaved changes allow closing. When closing is refused,
    ''' FormClosingCancel is set as well as e.Cancel.
    ''' </summary>
    Private Sub ReportCriteriaControlFilterArgumentEdit_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            If Not CanIMoveOn() Then
                FormClosingCancel = True
                e.Cancel = True
            Else
                e.Cancel = False
                BaseTabsClose()
            End If
        Catch ex As Exception
            mSysArgs.ShowErr(Me.Name & "." & System.Reflection.MethodBase.GetCurrentMethod().Name, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Drops references and deregisters the form. After this mSysArgs is Nothing, so no handler
    ''' that reports errors through it may run later.
    ''' </summary>
    Private Sub ReportCriteriaControlFilterArgumentEdit_FormClosed(sender As Object, e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        objObjectEvents = Nothing
        mListSource = Nothing
        mSysArgs = Nothing
        Application.Forms.Remove(Me)
    End Sub

    ''' <summary>
    ''' Without override, focus is set only the first time.
    ''' </summary>
    Private Sub FirstFocusSet()
        FirstFocusSet(False)
    End Sub

    ''' <summary>
    ''' Adds only the business-object check before UiHasErrors, which repeats that check itself.
    ''' </summary>
    Private Function FormIsValid() As IMethodResult
        If BusinessObject Is Nothing Then
            Return New MethodResult(IMethodResult.MethodResultStatus.ssmrsExternalSystemError, "Business Object not set.")
        End If

        Return UiHasErrors()
    End Function

    ''' <summary>
    ''' Copies the form's values into the business object. CreatedDateTime is only read from the
    ''' object, never written back.
    ''' </summary>
    Private Sub GetUiData()
        With BusinessObject
            .ReportCriteriaControlId = ReportCriteriaControlId
            .AppUserId = AppUserId
            .AppUserGroupId = AppUserGroupId
            .CriteriaName = CriteriaName
            .CriteriaDescription = CriteriaDescription
            .SettingsXml = SettingsXml
            .GridLayoutXml = GridLayoutXML
            .PivotGridLayoutXml = PivotGridLayoutXML
            .DeletedDate = DeletedDate
            .ConcurTimeStamp = ConcurTimeStamp
            .DateLastModified = DateLastModified
            .AppUserOwnerId = AppUserOwnerId
            .Locked = Locked
        End With
    End Sub

    ''' <summary>
    ''' When a live criteria control is attached, first updates the business object from it. The
    ''' settings XML comes from its filter arguments. The grid and pivot layouts are copied only for
    ''' extended controls. The control Id is always copied. A failure in the XML step is shown and
    ''' the rest still runs. The object's values are then copied into the controls and fields. So
    ''' even an existing record shows the attached control's current settings.
    ''' </summary>
    Private Sub SetUiData()
        With BusinessObject
            If Me.ReportCriteriaControlUI IsNot Nothing Then
                Dim filterArgs As FilterArguments = DirectCast(Me.ReportCriteriaControlUI.GetReportArguments(), FilterArguments)

                'update the object before setting ui data
                Try
                    .SettingsXml = filterArgs.SaveToXML()

                    If Util.ReportCriteriaControlObjectIsExtended(Me.ReportCriteriaControlUI) Then
                        Dim rccExtended As IReportCriteriaControlExtended = DirectCast(Me.ReportCriteriaControlUI, IReportCriteriaControlExtended)
                        .GridLayoutXml = rccExtended.GridLayoutXml
                        .PivotGridLayoutXml = rccExtended.PivotGridLayoutXML
                    End If

                Catch ex As Exception
                    mSysArgs.ShowErr(Me, ex)
                End Try

                .ReportCriteriaControlId = Me.ReportCriteriaControlUI.ReportCriteriaControlID

                If Me.BaseEditRecordState = BaseEditRecordStateIndex.NewRecord Then
                    ' Only new records get a description built from the filter parameters; an
                    ' existing record keeps its stored description.
                    .CriteriaDescription = filterArgs.GetFilterParametersDescription()
                End If
            End If

            ReportCriteriaControlId = .ReportCriteriaControlId
            AppUserId = .AppUserId
            AppUserGroupId = .AppUserGroupId
            CriteriaName = .CriteriaName
            CriteriaDescription = .CriteriaDescription
            SettingsXml = .SettingsXml
            GridLayoutXML = .GridLayoutXml
            CreatedDateTime = .CreatedDateTime
            PivotGridLayoutXML = .PivotGridLayoutXml
            DeletedDate = .DeletedDate
            ConcurTimeStamp = .ConcurTimeStamp
            DateLastModified = .DateLastModified
            AppUserOwnerId = .AppUserOwnerId
            Locked = .Locked
        End With
    End Sub

    ''' <summary>
    ''' Focuses the criteria name on the first call, or on any call with override True.
    ''' </summary>
    Public Sub FirstFocusSet(ByVal [override] As Boolean)
        If mbFirstFocusSet = False Or [override] = True Then
            mbFirstFocusSet = True
            TxtCriteriaName.Focus()
        End If
    End Sub

#End Region

#Region " Report Criteria Control Object "

    ''' <summary>
    ''' Lazily created and re-synced with ReportCriteriaControlId on each read. Guid.Empty gives a
    ''' blank new record; a failed open clears the cache and throws.
    ''' </summary>
    Private mReportCriteriaControl As Torvovia.Core.ReportCriteriaControl
    Public ReadOnly Property ReportCriteriaControl() As Torvovia.Core.ReportCriteriaControl
        Get
            If mReportCriteriaControl Is Nothing Then
                mReportCriteriaControl = New Torvovia.Core.ReportCriteriaControl(mSysArgs)
                mReportCriteriaControl.AddNew()
            End If
            With mReportCriteriaControl
                If CType(.ID, Guid) <> ReportCriteriaControlId Then
                    If ReportCriteriaControlId = Guid.Empty Then
                        .AddNew()
                    Else
                        Dim mrReportCriteriaControl As IMethodResult = .OpenRecord(ReportCriteriaControlId)
                        If mrReportCriteriaControl.Result <> IMethodResult.MethodResultStatus.ssmrsSuccess Then
                            mReportCriteriaControl = Nothing
                            Throw New ApplicationException("Unable to open ReportCriteriaControl record. " + mrReportCriteriaControl.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return mReportCriteriaControl
        End Get
    End Property

#End Region

#Region " Custom Security "

    ''' <summary>
    ''' Only admin users see the user and group combos and their captions; owner and locked stay
    ''' visible to everyone. Only OpenForm calls this, so AddNew and OpenRecord do not re-apply it.
    ''' </summary>
    Private Sub ApplyCustomSecurity()
        Dim isAdminUser As Boolean = mSysArgs.IsAdminUser

        LblCmbAppUserIDCaption.Visible = isAdminUser
        LblCmbAppUserGroupIDCaption.Visible = isAdminUser
        CmbAppUserID.Visible = isAdminUser
        CmbAppUserGroupID.Visible = isAdminUser

    End Sub

#End Region

End Class
