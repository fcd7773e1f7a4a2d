' An edit form for one link record that pairs an app user group with an object security group,
' each chosen in a combo box. OpenRecord loads or creates the business object, fills both lists,
' copies the record into the controls with SetUIData, applies defaults for new records and resets
' the dirty state. SaveRecord validates through UIHasErrors, re-opens the stored row by OldId,
' copies the controls back with GetUIData and saves, offering a second window on a write conflict.
' The base form's button and record events route into these methods. The form adds itself to
' Application.Forms when built, removes itself when closed, and closes itself when ObjectEvents
' reports its record deleted or asks forms to close.
Imports Torvovia.Core
Imports Torvovia.Interfaces

Public Class AppUserGroupToObjectSecurityGroupEdit
    Inherits BaseForms.BaseEditForm

    Private mListSource As IFormListHelper
    ''' <summary>
    ''' Guards FirstFocusSet() without an override so the first combo gets focus only once; passing
    ''' True bypasses it.
    ''' </summary>
    Private mbFirstFocusSet As Boolean
    ''' <summary>
    ''' Backing key for Id; OpenRecord sets it to the requested value, so it is 0 for a new record
    ''' until a save assigns the stored ID.
    ''' </summary>
    Private mKeyValue As Object
    ''' <summary>
    ''' Key the record was opened or last saved under; SaveRecord re-opens the business object by
    ''' this value before writing.
    ''' </summary>
    Private mOldKeyValue As Object
    ''' <summary>
    ''' When nonzero, each successful SaveRecord sends this message id with the record Id through
    ''' ObjectEvents.
    ''' </summary>
    Private mnMessageID As Integer

    ''' <summary>
    ''' AddNew asks CanIMoveOn first, so pending edits can block starting a new record; cancel is
    ''' left untouched.
    ''' </summary>
    Private Sub AppUserGroupToObjectSecurityGroupEdit_AddButtonClicked(ByRef cancel As Boolean) Handles Me.AddButtonClicked
        AddNew()
    End Sub
    ''' <summary>
    ''' The form closes only when the save succeeded and SaveClosesForm is set; exceptions are shown
    ''' rather than rethrown.
    ''' </summary>
    Private Sub AppUserGroupToObjectSecurityGroupEdit_SaveButtonClicked(ByRef cancel As Boolean) Handles Me.SaveButtonClicked
        Try
            If Not SaveRecord() Then Exit Sub
            If SaveClosesForm Then Me.Close()
        Catch ex As Exception
            mSysArgs.ShowErr(System.Reflection.MethodInfo.GetCurrentMethod().Name, ex)
        End Try
    End Sub
    Private Sub AppUserGroupToObjectSecurityGroupEdit_CancelButtonClicked(ByRef cancel As Boolean) Handles Me.CancelButtonClicked
        Try
            Me.Close()
        Catch ex As Exception
            mSysArgs.ShowErr(System.Reflection.MethodInfo.GetCurrentMethod().Name, ex)
        End Try
    End Sub
    ''' <summary>
    ''' The Object id is converted implicitly to the Integer that OpenRecord takes; a failed open
    ''' cancels the request.
    ''' </summary>
    Private Sub AppUserGroupToObjectSecurityGroupEdit_DoOpenRecord(ByVal id As Object, ByRef cancel As Boolean) Handles Me.DoOpenRecord
        cancel = Not OpenRecord(id)
    End Sub
    ''' <summary>
    ''' An exception also sets cancel, so the caller sees it the same way as a save that returned
    ''' False.
    ''' </summary>
    Private Sub AppUserGroupToObjectSecurityGroupEdit_DoSaveRecord(ByRef cancel As Boolean) Handles Me.DoSaveRecord
        Try
            cancel = Not SaveRecord()
        Catch ex As Exception
            cancel = True
            mSysArgs.ShowErr(System.Reflection.MethodInfo.GetCurrentMethod().Name, ex)
        End Try
    End Sub
    ''' <summary>
    ''' A missing or unloadable image is ignored and the form keeps its default icon.
    ''' </summary>
    Private Sub AppUserGroupToObjectSecurityGroupEdit_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            Me.Icon = ObjectImageManager.IconFromBitmap(CType(ObjectImageManager.LoadObjectImage(GetType(AppUserGroupToObjectSecurityGroup).Name), System.Drawing.Bitmap))
        Catch
        End Try
    End Sub
    Private Sub AppUserGroupToObjectSecurityGroupEdit_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Try
            FirstFocusSet(True)
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Raised by the Id setter only when the key actually changes.
    ''' </summary>
    Private Sub AppUserGroupToObjectSecurityGroupEdit_IdChanged(ByVal value As Object) Handles Me.IdChanged
        Try
            BaseTabsRefresh()
        Catch ex As Exception
           mSysArgs.ShowErr(Me.Name & "." & System.Reflection.MethodInfo.GetCurrentMethod().Name, ex)
        End Try
    End Sub
    ''' <summary>
    ''' When CanIMoveOn refuses, both e.Cancel and FormClosingCancel are set so the base form also
    ''' knows the close was refused; BaseTabsClose runs only when closing goes ahead.
    ''' </summary>
    Private Sub AppUserGroupToObjectSecurityGroupEdit_FormClosing(sender As object, e As FormClosingEventArgs) Handles Me.FormClosing
        Try
            If CanIMoveOn() = False Then
                FormClosingCancel = True
                e.Cancel = True
                Exit Sub
            Else
                e.Cancel = False
            End If
            BaseTabsClose()
        Catch ex As Exception
           mSysArgs.ShowErr(Me.Name & "." & System.Reflection.MethodInfo.GetCurrentMethod().Name, ex)
        End Try
    End Sub
    ''' <summary>
    ''' Uses the shared SysArgsCommon, so a designer-style construction still gets working system
    ''' arguments.
    ''' </summary>
    Public Sub New()
        MyClass.New(BaseBusinessClass.SysArgsCommon, Nothing)
    End Sub
    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyClass.New(sysArgs, Nothing)
    End Sub
    ''' <summary>
    ''' InitializeComponent must run before NewCommon, because DataBoundControlsInit registers the
    ''' combo controls it creates.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal listSource As IFormListHelper)
        MyBase.New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent

        NewCommon(sysArgs, listSource)
    End Sub
    Public Sub New(ByVal businessObject As AppUserGroupToObjectSecurityGroup)
        Me.New(businessObject, Nothing)
    End Sub
    Public Sub New(ByVal businessObject As AppUserGroupToObjectSecurityGroup, ByVal listSource As IFormListHelper)
        MyBase.New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent

		' Checked after InitializeComponent, so a null business object still throws before
		' NewCommon can use its SysArgs.
		If businessObject Is Nothing Then _
			Throw New ArgumentNullException("businessObject", "businessObject is null.")

        NewCommon(businessObject.SysArgs, listSource)
    End Sub
    ''' <summary>
    ''' Assigning objObjectEvents wires its WithEvents handlers below; a new empty business object
    ''' is created only when DataObject is not already set.
    ''' </summary>
    Private Sub NewCommon(ByVal sysArgs As Interfaces.ISystemArguments, ByVal listSource As IFormListHelper)
		If sysArgs Is Nothing Then _
			Throw New ArgumentNullException("sysArgs", "sysArgs is null.")

        mSysArgs = sysArgs
        objObjectEvents = sysArgs.ObjectEvents
        If Me.DataObject Is Nothing Then _
            Me.DataObject = New AppUserGroupToObjectSecurityGroup(sysArgs)

        DataBoundControlsInit()
        Application.Forms.Add(Me)
    End Sub
    ''' <summary>
    ''' Drops the event source and argument references and unregisters the form; OpenForm also calls
    ''' this directly when opening fails.
    ''' </summary>
    Private Sub AppUserGroupToObjectSecurityGroupEdit_FormClosed(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        objObjectEvents = Nothing
        mListSource = Nothing
        mSysArgs = Nothing
        Application.Forms.Remove(Me)
    End Sub
    Public Event IdChanged(ByVal value As Object)
    <ComponentModel.Browsable(False)> _
    Public Property BusinessObject() As AppUserGroupToObjectSecurityGroup
        Get
            ' Returns Nothing when DataObject holds some other type, which IsNew, UIHasErrors and
            ' FormIsValid check for.
            If TypeOf Me.DataObject Is AppUserGroupToObjectSecurityGroup Then _
                Return DataObject
            Return Nothing
        End Get
        Set(ByVal value As AppUserGroupToObjectSecurityGroup)
            DataObject = value
        End Set
    End Property
    <ComponentModel.Browsable(False)> _
    Public Property MessageID As Integer
        Get
            Return mnMessageID
        End Get
        Set(ByVal value As Integer)
            mnMessageID = value
        End Set
    End Property
    Public Overrides Property Id() As Object
        Get
            Return mKeyValue
        End Get
        Set(ByVal value As Object)
            ' Object.Equals copes with Nothing on either side; assigning the same key again raises
            ' no IdChanged.
            Dim bChanged As Boolean = Not Object.Equals(mKeyValue, value)
            mKeyValue = value
            If bChanged Then RaiseEvent IdChanged(value)
        End Set
    End Property
    ''' <summary>
    ''' Reads straight from the combo's EditValue with an implicit Integer conversion, so it always
    ''' reflects the current selection rather than the business object.
    ''' </summary>
    Public Property AppUserGroupId As Integer
        Get
            Return CmbAppUserGroupId.EditValue
        End Get
        Set(ByVal value As Integer)
            CmbAppUserGroupId.EditValue = value
        End Set
    End Property
	Private mAppUserGroup As AppUserGroup
    ''' <summary>
    ''' Keeps a cached AppUserGroup in step with the combo: if its ID differs from AppUserGroupId it
    ''' starts a new record for 0 or opens that id. Example: cached ID 3, combo 5 gives
    ''' OpenRecord(5). On a failed open the cache is dropped and an ApplicationException is thrown.
    ''' </summary>
    Public ReadOnly Property AppUserGroup As AppUserGroup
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
                        Dim methodResult As Torvovia.Interfaces.IMethodResult = .OpenRecord(AppUserGroupId)
                        If methodResult.Result <> IMethodResult.MethodResultStatus.OK Then
                            mAppUserGroup = Nothing
                            Throw New ApplicationException("Unable to open AppUserGroup record. " & methodResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return mAppUserGroup
        End Get
    End Property
    Public Property ObjectSecurityGroupId As Integer
        Get
            Return CmbObjectSecurityGroupId.EditValue
        End Get
        Set(ByVal value As Integer)
            CmbObjectSecurityGroupId.EditValue = value
        End Set
    End Property
	Private mObjectSecurityGroup As ObjectSecurityGroup
    ''' <summary>
    ''' Same caching rule as AppUserGroup, driven by ObjectSecurityGroupId: 0 starts a new record,
    ''' another id is opened, and a failed open clears the cache and throws.
    ''' </summary>
    Public ReadOnly Property ObjectSecurityGroup As ObjectSecurityGroup
        Get
            If mObjectSecurityGroup Is Nothing Then
                mObjectSecurityGroup = New ObjectSecurityGroup(mSysArgs)
                mObjectSecurityGroup.AddNew()
            End If
            With mObjectSecurityGroup
                If CInt(.ID) <> ObjectSecurityGroupId Then
                    If ObjectSecurityGroupId = 0 Then
                        .AddNew()
                    Else
                        Dim methodResult As Torvovia.Interfaces.IMethodResult = .OpenRecord(ObjectSecurityGroupId)
                        If methodResult.Result <> IMethodResult.MethodResultStatus.OK Then
                            mObjectSecurityGroup = Nothing
                            Throw New ApplicationException("Unable to open ObjectSecurityGroup record. " & methodResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return mObjectSecurityGroup
        End Get
    End Property
    ''' <summary>
    ''' Copied from the business object before LoadListControls, which passes it to both list
    ''' loaders.
    ''' </summary>
    Private mdteCreatedDateTime As Date
    Public Property CreatedDateTime() As Date
        Get
            Return mdteCreatedDateTime
        End Get
        Set(ByVal value As Date)
            mdteCreatedDateTime = value
        End Set
    End Property
    ''' <summary>
    ''' Concurrency stamp taken from the record by SetUIData, written back by GetUIData and
    ''' refreshed after each successful save.
    ''' </summary>
    Private mwConcurTimeStamp() As Byte
    Public Property ConcurTimeStamp() As Byte()
        Get
            Return mwConcurTimeStamp
        End Get
        Set(ByVal value As Byte())
            mwConcurTimeStamp = value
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
    ''' Both combos are cleared to 0 after loading, so SetUIData must run afterwards to show the
    ''' record's values, as OpenRecord does.
    ''' </summary>
    Public Sub LoadListControls()
        Call ControlLoadsModule.CmbAppUserGroupIdLoad(mSysArgs, CmbAppUserGroupId, Torvovia.Interfaces.Constants.addItemIndex.None, CreatedDateTime)
        AppUserGroupId = 0
        Call ControlLoadsModule.CmbObjectSecurityGroupIdLoad(mSysArgs, CmbObjectSecurityGroupId, Torvovia.Interfaces.Constants.addItemIndex.None, CreatedDateTime)
        ObjectSecurityGroupId = 0
    End Sub
    Public Overloads Sub OpenForm(ByVal id As Integer)
        Me.OpenForm(id, New List(Of DefaultValue))
    End Sub
    ''' <summary>
    ''' On a failed open the form is closed, its FormClosed cleanup run explicitly and then
    ''' disposed, so it is never shown; on success it is shown modeless.
    ''' </summary>
    Public Overloads Sub OpenForm(ByVal id As Integer, ByVal defaultValues As List(Of DefaultValue))
        Me.DefaultValues = defaultValues
        If OpenRecord(id) = False Then
            Me.Close()
            AppUserGroupToObjectSecurityGroupEdit_FormClosed(Me, New FormClosedEventArgs(CloseReason.None))
            Me.Dispose()
            Exit Sub
        End If
        BaseTabsRefresh()
        Me.Show()
    End Sub
    ''' <summary>
    ''' OpenRecord(0) starts a new record; the dirty state is reset again and focus forced back to
    ''' the first combo.
    ''' </summary>
    Public Overloads Sub AddNew()
        If Me.CanIMoveOn Then
            If OpenRecord(0) Then
                DirtyReset()
                FirstFocusSet(True)
            End If
        End If
    End Sub
    ''' <summary>
    ''' A value of 0 starts a new record; any other value opens that key. A failed open marks the
    ''' form noRecord, shows the error and returns False before any control is touched.
    ''' </summary>
    Public Function OpenRecord(ByVal value As Integer) As Boolean
        If Me.DataObject Is Nothing Then _
            Throw New NullReferenceException("DataObject is not set, call Init first!")
        If value = 0 Then
            Me.DataObject.AddNew()
            Me.BaseEditRecordState = BaseForms.BaseEditForm.BaseEditRecordStateIndex.newRecord
        Else
            Dim methodResult As Torvovia.Interfaces.IMethodResult = Me.BusinessObject.OpenRecord(value)
            If methodResult.Result = IMethodResult.MethodResultStatus.OK Then
                Me.BaseEditRecordState = BaseForms.BaseEditForm.BaseEditRecordStateIndex.existingRecord
            Else
                Me.BaseEditRecordState = BaseForms.BaseEditForm.BaseEditRecordStateIndex.noRecord
                mSysArgs.ShowErr(Me, methodResult)
                Return False
            End If
        End If
        ' Must precede LoadListControls, which filters its lists with this date.
        CreatedDateTime = Me.BusinessObject.CreatedDateTime

        'Control Load
        LoadListControls()

        'Set UI Data - Work
        SetUIData()

        'Apply Default Values - New Record - keep after form load
        If Me.BaseEditRecordState = BaseForms.BaseEditForm.BaseEditRecordStateIndex.newRecord Then _
            MyBase.ApplyDefaultValues(Me)

        'End User Changes
        Me.Id = value
        ' Id and OldId both take the requested value, so a new record keeps key 0 until saved;
        ' DirtyReset comes after the defaults so they do not count as user edits.
        OldId = value
        DirtyReset()

        'Validate all records
        UIHasErrors()
        ' The UIHasErrors result above is not checked: the record still opens and its errors are
        ' only marked on the controls.
        Return True
    End Function
    Public Overrides Function IsNew() As Boolean
        If Me.BusinessObject Is Nothing Then Return False
        Return Me.BusinessObject.IsNew
    End Function
    ''' <summary>
    ''' Fails early on validation errors, then layers the form values over the stored row and writes
    ''' only when the business object reports changes.
    ''' </summary>
    Public Overrides Function SaveRecord() As Boolean
        Dim methodResult As Torvovia.Interfaces.IMethodResult = FormIsValid()
        If methodResult.Result <> IMethodResult.MethodResultStatus.OK Then
            mSysArgs.ShowErr(Me, methodResult)
            Return False
        End If
        With BusinessObject
            ' An existing record is re-opened by OldId so the object holds the stored row before
            ' GetUIData applies the form values, including the stamp the form was loaded with.
            If .IsNew = False Then
                methodResult = .OpenRecord(OldId)
                If methodResult.Result <> IMethodResult.MethodResultStatus.OK Then
                    mSysArgs.ShowErr(Me, methodResult)
                    Return False
                End If
            End If
            GetUIData()
            ' With no changes nothing is written and Id stays put, but DirtyReset, the message and
            ' the True result still follow.
            If .HasChanges Then
                methodResult = .SaveRecord()
                Select Case methodResult.Result
                    Case IMethodResult.MethodResultStatus.Unknown, IMethodResult.MethodResultStatus.Failed, IMethodResult.MethodResultStatus.RuleFailed
                        mSysArgs.ShowErr(Me, methodResult)
                        Return False
                    ' OK opens a second window on the current Id with the stored data, leaving
                    ' this form's edits as they are. Either choice returns False.
                    Case IMethodResult.MethodResultStatus.WriteConflict
                        Dim result As Windows.Forms.DialogResult = Me.MessageBoxShow(methodResult.ErrorMessage & vbNewLine & _
                                                "Re-open this record now?", Me.Text, MessageBoxButtons.OKCancel, MessageBoxIcon.Question)
                        If result = Windows.Forms.DialogResult.OK Then
                            With New AppUserGroupToObjectSecurityGroupEdit(mSysArgs)
                                Call .OpenForm(Id)
                                .Text = "Re-opened: " & .Text
                            End With
                        End If
                        Return False
                    ' OK falls out of the Select to the key and state updates below.
                    Case IMethodResult.MethodResultStatus.OK
                    Case Else
                        mSysArgs.ShowErr(Me, methodResult)
                        Return False
                End Select
                ' SavingParentRecord stays True while Id is assigned, since a changed Id raises
                ' IdChanged and refreshes the tabs.
                Me.SavingParentRecord = True
                Id = .ID
                ' After saving a new record, Id and OldId move from 0 to the stored key, so the
                ' next save re-opens that row.
                OldId = CInt(Id)
                ConcurTimeStamp = .ConcurTimeStamp
                BaseEditRecordState = BaseForms.BaseEditForm.BaseEditRecordStateIndex.existingRecord
                SavingParentRecord = False
            End If

            'End User Changes
            DirtyReset()
        End With

        ' The cast requires the business object to derive from BaseBusinessClass; the Id goes out
        ' as a string.
        If mnMessageID <> 0 AndAlso Not CType(BusinessObject, BaseBusinessClass).SysArgs.ObjectEvents Is Nothing Then _
            CType(BusinessObject, BaseBusinessClass).SysArgs.ObjectEvents.SendMessage(mnMessageID, Id.ToString)

        Return True
    End Function
    ''' <summary>
    ''' Focus errors are swallowed, so calling this before the control can take focus is harmless.
    ''' </summary>
    Public Overloads Sub FirstFocusSet(ByVal override As Boolean)
        Try
            If mbFirstFocusSet = False Or override = True Then
                mbFirstFocusSet = True
                CmbAppUserGroupId.Focus
            End If
        Catch
        End Try
    End Sub
    ''' <summary>
    ''' Clears shown errors, pushes the combo values into the business object, validates it and
    ''' marks the controls. It returns a MethodResult built from the error list when there is at
    ''' least one error, otherwise OK.
    ''' </summary>
    Public Function UIHasErrors() As IMethodResult
        ErrorsClear()
        If Me.BusinessObject Is Nothing Then Return New MethodResult(IMethodResult.MethodResultStatus.Unknown, "Business Object not set.")
        GetUIData()
        Dim validateRecordResults As List(Of IValidateRecordResult) = Me.BusinessObject.ValidateRecord
        AddErrorsToUI(validateRecordResults)
        If validateRecordResults.Count > 0 Then Return New MethodResult(validateRecordResults)
        Return New MethodResult(IMethodResult.MethodResultStatus.OK)
    End Function
#Region "   Data Bound Controls           "
    ''' <summary>
    ''' Registers each combo with the base form under the business-object property name it edits.
    ''' </summary>
    Private Sub DataBoundControlsInit()

        Me.AddDataBoundControl(Me.CmbAppUserGroupId, "AppUserGroupId")
        Me.AddDataBoundControl(Me.CmbObjectSecurityGroupId, "ObjectSecurityGroupId")
    End Sub
    ''' <summary>
    ''' Any selection change marks the form dirty, which CanIMoveOn relies on when closing or
    ''' adding.
    ''' </summary>
    Private Sub CmbAppUserGroupId_EditValueChanged(sender As Object, e As EventArgs) Handles CmbAppUserGroupId.EditValueChanged
        Try
            DirtyChanged()
        Catch ex As Exception
           mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub
    ''' <summary>
    ''' Validates when focus leaves the combo, so errors appear per field before saving.
    ''' </summary>
    Private Sub CmbAppUserGroupId_Validated(sender As Object, e As EventArgs) Handles CmbAppUserGroupId.Validated
        UIHasErrors()
    End Sub
    Private Sub CmbObjectSecurityGroupId_EditValueChanged(sender As Object, e As EventArgs) Handles CmbObjectSecurityGroupId.EditValueChanged
        Try
            DirtyChanged()
        Catch ex As Exception
           mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub
    Private Sub CmbObjectSecurityGroupId_Validated(sender As Object, e As EventArgs) Handles CmbObjectSecurityGroupId.Validated
        UIHasErrors()
    End Sub
#End Region
    Private Sub XtraTabCtrlBase_SelectedPageChanged(ByVal sender As Object, ByVal e As DevExpress.XtraTab.TabPageChangedEventArgs) Handles XtraTabCtrlBase.SelectedPageChanged
        Try
            BaseTabsRefresh()
        Catch ex As Exception
           mSysArgs.ShowErr(Me.Name & "." & System.Reflection.MethodInfo.GetCurrentMethod().Name, ex)
        End Try
    End Sub
    Private Overloads Sub BaseTabsRefresh()
        If Me.ShowBaseTabControl Then
            With Me.XtraTabCtrlBase.SelectedTabPage
                Select Case .Name
                    Case Else
                End Select
            End With
        End If
    End Sub
    Private Overloads Sub BaseTabsClose()
    End Sub
    ''' <summary>
    ''' Reacts only to events for this record type. Values is read as a List(Of Integer) when it is
    ''' any IList, otherwise as one Integer; deleting ids 4 and 9 closes a form showing 9.
    ''' CloseForms closes regardless of Values.
    ''' </summary>
    Private Sub objObjectEvents_evtObjectChanged(ByVal ObjectType As String, ByVal Action As IObjectEvents.zalbeRexAction, ByVal Values As Object) Handles objObjectEvents.evtObjectChanged
        Try
            Select Case ObjectType
                Case "AppUserGroupToObjectSecurityGroup"
                    Select Case Action
                        Case IObjectEvents.zalbeRexAction.DeleteRecord
                            If TypeOf Values Is System.Collections.IList Then
                                For Each id As Integer In CType(Values, System.Collections.Generic.List(Of Integer))
                                    If mKeyValue.Equals(id) Then
                                        Me.Close()
                                        Exit Sub
                                    End If
                                Next
                            Else
                                Dim id As Integer = CType(Values, Integer)
                                If mKeyValue.Equals(id) Then Me.Close()
                            End If
                        Case IObjectEvents.zalbeRexAction.CloseForms
                            Me.Close()
                    End Select
            End Select
        Catch ex As Exception
           ' Errors are shown with the form type and handler name instead of propagating to the
           ' event raiser.
           mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & System.Reflection.MethodInfo.GetCurrentMethod().Name, ex)
        End Try
    End Sub
    Private Sub objObjectEvents_evtSendMessage(ByVal MessageId As Long, ByVal Message As Object) Handles objObjectEvents.evtSendMessage
    End Sub
    ''' <summary>
    ''' Without an override, focus is set only if no earlier call set it.
    ''' </summary>
    Private Overloads Sub FirstFocusSet()
        FirstFocusSet(False)
    End Sub
    ''' <summary>
    ''' Returns Unknown when no business object is set, otherwise the UIHasErrors result, which also
    ''' fills the business object from the controls.
    ''' </summary>
    Private Function FormIsValid() As IMethodResult
        If Me.BusinessObject Is Nothing Then Return New MethodResult(IMethodResult.MethodResultStatus.Unknown, "Business Object not set.")
        FormIsValid = UIHasErrors()
    End Function
    ''' <summary>
    ''' Used by UIHasErrors and SaveRecord; the form's ConcurTimeStamp replaces whatever the
    ''' re-opened row carried.
    ''' </summary>
    Private Sub GetUIData()
        With Me.BusinessObject
            ' flush UI data to o/b 
            .AppUserGroupId = AppUserGroupId
            .ObjectSecurityGroupId = ObjectSecurityGroupId
            .ConcurTimeStamp = ConcurTimeStamp
        End With
    End Sub
    ''' <summary>
    ''' Reverse of GetUIData, also taking CreatedDateTime; runs after LoadListControls so the combo
    ''' selections stick.
    ''' </summary>
    Private Sub SetUIData()
        With Me.BusinessObject
            AppUserGroupId = .AppUserGroupId
            ObjectSecurityGroupId = .ObjectSecurityGroupId
            Me.CreatedDateTime = .CreatedDateTime
            ConcurTimeStamp = .ConcurTimeStamp
        End With
    End Sub
End Class
