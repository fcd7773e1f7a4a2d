Option Explicit On
Option Strict On

Imports System.Reflection
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports Torvovia.WinUI.BaseForms

''' <summary>
''' Edit form for AppUserRegistry
''' </summary>
Partial Public Class AppUserRegistryEdit
    Inherits BaseEditForm

#Region "Private Variables"

    Private mListSource As IFormListHelper
    Private mbFirstFocusSet As Boolean
    Private mKeyValue As Object
    Private mOldKeyValue As Object
    Private mnMessageID As Integer
    Public Event IdChanged(ByVal value As Object)


#End Region

#Region " Class Level variables for each column in the table"

    Private mAppUser As AppUser
    Private mwConcurTimeStamp As Byte()
    Private mdteCreatedDateTime As Date

#End Region

#Region " Base Form Functions "

    ''' <summary>
    ''' Handles the AddButtonClicked Event of the BaseEditForm Control.
    ''' </summary>
    ''' <param name="cancel"></param>
    ''' <remarks></remarks>
    Private Sub AppUserRegistryEdit_AddButtonClicked(ByRef cancel As Boolean) Handles Me.AddButtonClicked
        AddNew()
    End Sub

    ''' <summary>
    ''' Handles the SaveButtonClicked Event of the BaseEditForm Control.
    ''' </summary>
    ''' <param name="cancel"></param>
    ''' <remarks></remarks>
    Private Sub AppUserRegistryEdit_SaveButtonClicked(ByRef cancel As Boolean) Handles Me.SaveButtonClicked
        Try
            ' A failed save keeps the form open even when SaveClosesForm is set.
            If Not SaveRecord() Then Return
            If SaveClosesForm Then Me.Close()
        Catch ex As Exception
            Me.mSysArgs.ShowErr(MethodBase.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Handles the CancelButtonClicked Event of the BaseEditForm Control.
    ''' </summary>
    ''' <param name="cancel"></param>
    ''' <remarks></remarks>
    Private Sub AppUserRegistryEdit_CancelButtonClicked(ByRef cancel As Boolean) Handles Me.CancelButtonClicked
        Try
            Me.Close()
        Catch ex As Exception
            Me.mSysArgs.ShowErr(MethodBase.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Handles the DoOpenRecord Event of the BaseEditForm Control.
    ''' </summary>
    ''' <param name="id"></param>
    ''' <param name="cancel"></param>
    ''' <remarks></remarks>
    Private Sub AppUserRegistryEdit_DoOpenRecord(ByVal id As Object, ByRef cancel As Boolean) Handles Me.DoOpenRecord
        'Called when the defaultvalues are in place and the base form needs to
        'select a new record based on the id
        cancel = Not OpenRecord(CInt(id))
    End Sub

    ''' <summary>
    ''' Handles the DoSaveRecord Event of the BaseEditForm Control.
    ''' </summary>
    ''' <param name="cancel"></param>
    ''' <remarks></remarks>
    Private Sub AppUserRegistryEdit_DoSaveRecord(ByRef cancel As Boolean) Handles Me.DoSaveRecord
        Try
            'called when the save button has been pressed
            'all fields and validation should have been checked already in SaveRecord
            cancel = Not SaveRecord()
        Catch ex As Exception
            cancel = True
            Me.mSysArgs.ShowErr(MethodBase.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Handles the Load Event of the AppUserRegistryEdit Control.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub AppUserRegistryEdit_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            ' A missing or failed icon image leaves the default icon in place.
            Me.Icon = ObjectImageManager.IconFromBitmap(DirectCast(ObjectImageManager.LoadObjectImage(GetType(AppUserRegistry).Name), System.Drawing.Bitmap))
        Catch
        End Try
    End Sub

    Private Sub AppUserRegistryEdit_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Shown
        Try
            Me.FirstFocusSet(True)
        Catch
        End Try
    End Sub

    Private Sub AppUserRegistryEdit_IdChanged(ByVal value As Object) Handles Me.IdChanged
        Try
            BaseTabsRefresh()
        Catch ex As Exception
            Me.mSysArgs.ShowErr(Name & "." & MethodBase.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    Private Sub AppUserRegistryEdit_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            ' Closing is refused while CanIMoveOn says the current record cannot be left.
            ' FormClosingCancel tells the base form the close was stopped.
            If Not Me.CanIMoveOn Then
                Me.FormClosingCancel = True
                e.Cancel = True
                Return
            End If
            e.Cancel = False
            BaseTabsClose()
        Catch ex As Exception
            Me.mSysArgs.ShowErr(Name & "." & MethodBase.GetCurrentMethod.Name, ex)
        End Try
    End Sub


    ''' <summary>
    ''' New code for a new edit form
    ''' </summary>
    Public Sub New()
        MyClass.New(BaseBusinessClass.SysArgsCommon, Nothing)
    End Sub

    ''' <summary>
    ''' Create a blank edit form
    ''' </summary>
    ''' <param name="sysArgs">Needed to create business object</param>
    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyClass.New(sysArgs, Nothing)
    End Sub

    ''' <summary>
    ''' New code for a new edit form
    ''' </summary>
    ''' <param name="listSource">Provides access to the List form that gets the list records</param>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal listSource As IFormListHelper)
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        NewCommon(sysArgs, listSource)
    End Sub


    Public Sub New(ByVal businessObject As AppUserRegistry)
        MyClass.New(businessObject, Nothing)
    End Sub

    Public Sub New(ByVal businessObject As AppUserRegistry, ByVal listSource As IFormListHelper)
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        If businessObject Is Nothing Then Throw New ArgumentNullException("businessObject", "businessObject is null.")
        Me.DataObject = businessObject
        NewCommon(businessObject.SysArgs, listSource)
    End Sub

    Private Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal listSource As IFormListHelper)
        ' Every constructor passes through here, so a form never exists without system arguments.
        If sysArgs Is Nothing Then Throw New ArgumentNullException("sysArgs", "sysArgs is null.")

        Me.mSysArgs = sysArgs

        'add any initialisation after the InitializeComponent() call.
        Me.objObjectEvents = sysArgs.ObjectEvents

        If Me.DataObject Is Nothing Then
            Me.DataObject = New AppUserRegistry(sysArgs)
        End If

        DataBoundControlsInit()

        ' Each form is registered here and removed again in FormClosed.
        Application.Forms.Add(Me)
    End Sub

    Private Sub AppUserRegistryEdit_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Assigning Nothing to a WithEvents field unhooks its Handles subscriptions, so a closed
        ' form no longer receives evtObjectChanged.
        Me.objObjectEvents = Nothing
        mListSource = Nothing
        mSysArgs = Nothing
        ' This pairs with the Application.Forms.Add in NewCommon.
        Application.Forms.Remove(Me)
    End Sub

    ''' <summary>
    ''' The data object specified as a AppUserRegistry
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    <System.ComponentModel.Browsable(False)> _
    Public Property BusinessObject() As AppUserRegistry
        Get
            If TypeOf Me.DataObject Is AppUserRegistry Then
                Return DirectCast(Me.DataObject, AppUserRegistry)
            End If
            Return Nothing
        End Get
        Set(ByVal Value As AppUserRegistry)
            'sets the value for the dataobject
            Me.DataObject = Value
        End Set
    End Property

    ''' <summary>
    ''' ID to send after a Save and record commit
    ''' </summary>
    ''' <remarks></remarks>
    <System.ComponentModel.Browsable(False)> _
    Public Property MessageID() As Integer
        Get
            Return mnMessageID
        End Get
        Set(ByVal value As Integer)
            mnMessageID = value
        End Set
    End Property

    ''' <summary>
    ''' Sets and gets the ID value by which the object that is edited by this form
    ''' can be uniquely identified
    ''' </summary>
    ''' <value>Primary Key</value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Property Id() As Object
        Get
            Return mKeyValue
        End Get
        Set(ByVal Value As Object)
            ' Object.Equals compares boxed type and value and accepts Nothing. Setting 0 to 0
            ' raises nothing, but a boxed Integer 5 and a boxed Long 5 count as a change.
            Dim changed As Boolean = Not Object.Equals(mKeyValue, Value)

            'The new value now becomes the current value
            mKeyValue = Value

            If changed Then

                RaiseEvent IdChanged(Value)

            End If
        End Set
    End Property


#End Region

#Region " Class properties to get/set the values of each column in the table"

    ''' <summary>
    ''' value for AppUserId
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property AppUserId() As Integer
        Get
            ' CInt turns an empty lookup (Nothing) into 0, the same "no user" value used by
            ' AppUser and LoadListControls.
            Return CInt(Me.CmbAppUserId.EditValue)
        End Get
        Set(ByVal Value As Integer)
            Me.CmbAppUserId.EditValue = Value
        End Set
    End Property
    Public ReadOnly Property AppUser As AppUser
        Get
            If mAppUser Is Nothing Then
                mAppUser = New AppUser(mSysArgs)
                mAppUser.AddNew()
            End If
            With mAppUser
                ' The cached AppUser is reused while its ID matches the selected user. It is
                ' refreshed only when the selection changes.
                If Not (CInt(.ID) = AppUserId) Then
                    ' An AppUserId of 0 means no user selected, so a blank AppUser is returned
                    ' instead of opening record 0.
                    If AppUserId = 0 Then
                        .AddNew()
                    Else
                        Dim result As IMethodResult = .OpenRecord(AppUserId)
                        If result.Result <> IMethodResult.MethodResultStatus.OK Then
                            ' The cache is cleared before throwing, so the next read retries the
                            ' open instead of returning a stale user.
                            Me.mAppUser = Nothing
                            Throw New ApplicationException("Unable to open AppUser record. " & result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return Me.mAppUser
        End Get
    End Property
    ''' <summary>
    ''' value for BranchName
    ''' </summary>
    ''' <remarks></remarks>
    Public Property BranchName() As String
        Get
            Try
                ' CStr passes Nothing through as Nothing. A value that cannot be converted to a
                ' string, such as DBNull, reads as "".
                Return CStr(Me.TxtBranchName.EditValue)
            Catch
                Return ""
            End Try
        End Get
        Set(ByVal Value As String)
            ' Nothing and "" are both stored as "", so the editor never holds Nothing through this
            ' setter.
            If String.IsNullOrEmpty(Value) Then Me.TxtBranchName.EditValue = "" Else Me.TxtBranchName.EditValue = Value
        End Set
    End Property
    ''' <summary>
    ''' value for KeyName
    ''' </summary>
    ''' <remarks></remarks>
    Public Property KeyName() As String
        Get
            Try
                Return CStr(Me.TxtKeyName.EditValue)
            Catch
                Return ""
            End Try
        End Get
        Set(ByVal Value As String)
            If String.IsNullOrEmpty(Value) Then Me.TxtKeyName.EditValue = "" Else Me.TxtKeyName.EditValue = Value
        End Set
    End Property
    ''' <summary>
    ''' value for KeyValue
    ''' </summary>
    ''' <remarks></remarks>
    Public Property KeyValue() As String
        Get
            Try
                Return CStr(Me.TxtKeyValue.EditValue)
            Catch
                Return ""
            End Try
        End Get
        Set(ByVal Value As String)
            If String.IsNullOrEmpty(Value) Then Me.TxtKeyValue.EditValue = "" Else Me.TxtKeyValue.EditValue = Value
        End Set
    End Property
    ''' <summary>
    ''' value for XMLValue
    ''' </summary>
    ''' <remarks></remarks>
    Public Property XMLValue() As String
        Get
            Try
                ' Empty editor text reads as "" without converting EditValue.
                If Len(Me.MEdtXMLValue.Text) = 0 Then Return ""
                Return CStr(Me.MEdtXMLValue.EditValue)
            Catch
                Return ""
            End Try
        End Get
        Set(ByVal Value As String)
            If String.IsNullOrEmpty(Value) Then Me.MEdtXMLValue.EditValue = "" Else Me.MEdtXMLValue.EditValue = Value
        End Set
    End Property

    ''' <summary>
    ''' backing column for ConcurTimeStamp
    ''' </summary>
    ''' <remarks></remarks>
    Public Property ConcurTimeStamp() As Byte()
        Get
            Return mwConcurTimeStamp
        End Get
        Set(ByVal Value As Byte())
            mwConcurTimeStamp = Value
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

    Public Property OldId() As Object
        Get
            Return mOldKeyValue
        End Get
        Set(value As Object)
            mOldKeyValue = value
        End Set
    End Property

#End Region

#Region " Base Class Interface Functions "


    Public Sub LoadListControls()

        ControlLoadsModule.CmbAppUserIdLoad(mSysArgs, Me.CmbAppUserId, Constants.addItemIndex.Default, CreatedDateTime)

        'set any defaults
        Me.AppUserId = 0


    End Sub

    ''' <summary>
    ''' Opens a form with no default values
    ''' </summary>
    ''' <param name="id">
    ''' Id value of the record to do default values
    ''' </param>
    ''' <remarks>
    ''' If user cancels edit then we just close the form
    ''' </remarks>
    Public Sub OpenForm(ByVal id As Integer)
        ' This opens with an empty defaults list, so a new record gets no preset values.
        MyClass.OpenForm(id, New List(Of DefaultValue))
    End Sub

    ''' <summary>
    ''' Need to set the various other values (ie: properties) before opening a form
    ''' </summary>
    ''' <param name="id">
    ''' Id value of the record go be edited
    ''' </param>
    ''' <param name="defaultValues">
    ''' default values to set after opening record.
    ''' </param>
    ''' <remarks>
    ''' If user cancels edit then we just close the form
    ''' </remarks>
    Public Sub OpenForm(ByVal id As Integer, ByVal defaultValues As List(Of DefaultValue))
        'Store the defaults so OpenRecord(nnn) will use these values
        Me.DefaultValues = defaultValues
        ' A record that fails to open is closed and disposed without being shown. OpenRecord has
        ' already reported the error.
        If Not OpenRecord(id) Then
            Me.Close()
            Me.objObjectEvents = Nothing
            Application.Forms.Remove(Me)
            Me.Dispose()
            Return
        End If

        'Now open the form
        Me.BaseTabsRefresh()
        Me.Show()
    End Sub

    Public Sub AddNew()
        ' A new record is started only when CanIMoveOn allows leaving the current one.
        If CanIMoveOn() Then
            If OpenRecord(0) Then
                DirtyReset()
                FirstFocusSet(True)
            End If
        End If
    End Sub


    Public Function OpenRecord(ByVal value As Integer) As Boolean

        If Me.DataObject Is Nothing Then
            Throw New NullReferenceException("DataObject is not set, call Init first!")
        End If

        ' An id of 0 always means a new record and never opens a stored row.
        If value = 0 Then
            'new
            Me.DataObject.AddNew()
            Me.BaseEditRecordState = BaseEditRecordStateIndex.NewRecord
        Else
            Dim objResult As IMethodResult = Me.BusinessObject.OpenRecord(value)

            If objResult.Result = IMethodResult.MethodResultStatus.OK Then
                'existing
                Me.BaseEditRecordState = BaseEditRecordStateIndex.ExistingRecord
            Else
                ' NoRecord is set before the error is shown, so the form does not remain in the
                ' existing-record state after a failed open.
                Me.BaseEditRecordState = BaseEditRecordStateIndex.NoRecord
                Me.mSysArgs.ShowErr(Me, objResult)
                Return False
            End If
        End If

        ' CreatedDateTime must be set before LoadListControls, which passes it to the AppUser list
        ' load.
        Me.CreatedDateTime = Me.BusinessObject.CreatedDateTime

        ' LoadListControls resets AppUserId to 0, so it must run before SetUIData, or the loaded
        ' user would be wiped.
        LoadListControls()
        SetUIData()  'So that we have default values 

        'opening defaults
        If Me.BaseEditRecordState = BaseEditRecordStateIndex.NewRecord Then
            ' Defaults are applied after SetUIData, so they replace the blank values of a new
            ' record. They are never applied to an existing record.
            Me.ApplyDefaultValues(Me)
        End If

        Me.Id = value
        Me.OldId = value

        ' The EditValueChanged handlers mark the form dirty while SetUIData fills the controls.
        ' Resetting last keeps the loaded values from counting as user edits.
        DirtyReset()

        ' The result is ignored here. The call only puts any validation errors on screen as the
        ' record opens.
        UIHasErrors()

        Return True
    End Function


    Public Overrides Function IsNew() As Boolean
        If Me.BusinessObject Is Nothing Then Return False
        Return Me.BusinessObject.IsNew
    End Function

    Public Overrides Function SaveRecord() As Boolean
        Dim ValidResult As IMethodResult = FormIsValid()
        If ValidResult.Result <> IMethodResult.MethodResultStatus.OK Then
            Me.mSysArgs.ShowErr(Me, ValidResult)
            Return False
        End If

        With Me.BusinessObject

            If Not .IsNew Then
                'Check that no other user has changed the record
                ValidResult = .OpenRecord(OldId)
                If ValidResult.Result <> IMethodResult.MethodResultStatus.OK Then
                    Me.mSysArgs.ShowErr(Me, ValidResult)
                    Return False
                End If
            End If


            GetUIData()

            ' When GetUIData leaves nothing changed, no save runs. The form is still marked clean
            ' and the MessageID message below is still sent.
            If .HasChanges Then

                ValidResult = .SaveRecord()

                Select Case ValidResult.Result
                    Case IMethodResult.MethodResultStatus.OK
                        'go on to update the UI with any recalculated Business object data
                    Case IMethodResult.MethodResultStatus.AlreadyChanged
                        Me.mSysArgs.ShowErr(Me, ValidResult)
                        Return False
                    Case IMethodResult.MethodResultStatus.AlreadyDeleted
                        'Record has been deleted, user reopens or cancels
                        Select Case MessageBoxShow(ValidResult.ErrorMessage & vbCrLf & "Re-open this record now?", Me.Text, MessageBoxButtons.OKCancel, MessageBoxIcon.Question)
                            Case System.Windows.Forms.DialogResult.OK
                                ' This opens a separate form for the same key. OpenForm closes and
                                ' disposes that form itself if the record cannot be reopened.
                                Dim frmEdit As New AppUserRegistryEdit(mSysArgs)
                                frmEdit.OpenForm(CInt(Me.Id))
                                frmEdit.Text = "Re-opened: " & frmEdit.Text
                        End Select
                        Return False
                    Case Else
                        Me.mSysArgs.ShowErr(Me, ValidResult)
                        Return False
                End Select

                'Do not run the CanIMoveOn() check
                Me.SavingParentRecord = True
                Me.Id = .ID 'in case this is an insert and the PK has changed
                ' OldId follows the key returned by the save, so a later save reloads the row just
                ' written, not key 0 of the insert. CInt requires the key to be numeric.
                Me.OldId = CInt(Me.Id)
                ' The new ConcurTimeStamp from the saved row replaces the old one, so the next
                ' save from this form carries the current version.
                Me.ConcurTimeStamp = .ConcurTimeStamp
                Me.BaseEditRecordState = BaseEditRecordStateIndex.ExistingRecord
                Me.SavingParentRecord = False
            End If

            Me.DirtyReset()


            'Save RecordID on exit
            If Me.mnMessageID <> 0 Then
                If Not Me.BusinessObject.SysArgs.ObjectEvents Is Nothing Then
                    Me.BusinessObject.SysArgs.ObjectEvents.SendMessage(CLng(Me.mnMessageID), Me.Id.ToString)
                End If
            End If
        End With

        Return True
    End Function


    Public Sub FirstFocusSet(ByVal [override] As Boolean)
        Try
            ' Focus is set once per form unless override is passed, as AddNew and Shown do.
            If (Not mbFirstFocusSet) Or [override] Then
                mbFirstFocusSet = True
                Me.CmbAppUserId.Focus()
            End If
        Catch
        End Try
    End Sub


    Public Function UIHasErrors() As IMethodResult


        ErrorsClear()

        If Me.BusinessObject Is Nothing Then
            Return New MethodResult(IMethodResult.MethodResultStatus.UserErr, "Business Object not set.")
        End If

        ' Validation pushes the screen values into the business object first, so its fields change
        ' on every check.
        GetUIData()


        Dim result As List(Of IValidateRecordResult) = Me.BusinessObject.ValidateRecord()

        AddErrorsToUI(result)
        ' Any validation entry at all makes the result a failure, which blocks SaveRecord through
        ' FormIsValid.
        If result.Count > 0 Then Return New MethodResult(result)

        Return New MethodResult(IMethodResult.MethodResultStatus.OK)

    End Function

#End Region

#Region "Data Bound Controls"

    Private Sub DataBoundControlsInit()
        AddDataBoundControl(Me.CmbAppUserId, "AppUserId")
        AddDataBoundControl(Me.TxtBranchName, "BranchName")
        AddDataBoundControl(Me.TxtKeyName, "KeyName")
        AddDataBoundControl(Me.TxtKeyValue, "KeyValue")
        AddDataBoundControl(Me.MEdtXMLValue, "XMLValue")
    End Sub

    Private Sub CmbAppUserId_EditValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbAppUserId.EditValueChanged
        Try
            DirtyChanged()
        Catch ex As Exception
            Me.mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub CmbAppUserId_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbAppUserId.Validated
        UIHasErrors()
    End Sub

    Private Sub TxtBranchName_EditValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBranchName.EditValueChanged
        Try
            DirtyChanged()
        Catch ex As Exception
            Me.mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub TxtBranchName_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtBranchName.Validated
        UIHasErrors()
    End Sub

    Private Sub TxtKeyName_EditValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtKeyName.EditValueChanged
        Try
            DirtyChanged()
        Catch ex As Exception
            Me.mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub TxtKeyName_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtKeyName.Validated
        UIHasErrors()
    End Sub

    Private Sub TxtKeyValue_EditValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtKeyValue.EditValueChanged
        Try
            DirtyChanged()
        Catch ex As Exception
            Me.mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub TxtKeyValue_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtKeyValue.Validated
        UIHasErrors()
    End Sub

    Private Sub MEdtXMLValue_EditValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MEdtXMLValue.EditValueChanged
        Try
            DirtyChanged()
        Catch ex As Exception
            Me.mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub MEdtXMLValue_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MEdtXMLValue.Validated
        UIHasErrors()
    End Sub


    Private Sub XtraTabCtrlBase_SelectedPageChanged(ByVal sender As Object, ByVal e As DevExpress.XtraTab.TabPageChangedEventArgs) Handles XtraTabCtrlBase.SelectedPageChanged
        Try
            BaseTabsRefresh()
        Catch ex As Exception
            Me.mSysArgs.ShowErr(Name & "." & MethodBase.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    Private Sub BaseTabsRefresh()
        Dim strPageName As String
        If Me.ShowBaseTabControl Then
            strPageName = Me.XtraTabCtrlBase.SelectedTabPage.Name

        End If
    End Sub

    Private Sub BaseTabsClose()

    End Sub


#End Region

    Private Sub objObjectEvents_evtObjectChanged(ByVal ObjectType As String, ByVal Action As IObjectEvents.zalbeRexAction, ByVal Values As Object) Handles objObjectEvents.evtObjectChanged
        Try
            Select Case ObjectType
                Case "AppUserRegistry"
                    Select Case Action
                        Case IObjectEvents.zalbeRexAction.DeleteAfterCommit
                            'close this form if this appUserRegistryID has been deleted
                            If TypeOf (Values) Is IList Then
                                ' Only a List(Of Integer) passes this cast. Any other IList ends
                                ' in the catch below.
                                For Each del As Integer In CType(Values, List(Of Integer))
                                    ' Equals on the boxed Integer key matches only Integer ids.
                                    ' The key is an Integer because OpenRecord sets it from an
                                    ' Integer.
                                    If Me.mKeyValue.Equals(del) Then
                                        Me.Close()
                                        Return
                                    End If
                                Next
                            ElseIf Me.mKeyValue.Equals(CInt(Values)) Then
                                Me.Close()
                                Return
                            End If
                        ' This closes the form whatever the values hold, without comparing ids.
                        Case IObjectEvents.zalbeRexAction.CommitAfterDelete
                            Me.Close()
                    End Select
            End Select
        Catch ex As Exception
            Me.mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & MethodBase.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    Private Sub objObjectEvents_evtSendMessage(ByVal MessageId As Long, ByVal Message As Object) Handles objObjectEvents.evtSendMessage
    End Sub


    ''' <summary>
    ''' Sets the value for the first control on the form to get the focus.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub FirstFocusSet()
        FirstFocusSet(False)
    End Sub

    ''' <summary>
    ''' Boolean function determining whether the form user data is ready to be saved
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks>Used to update the button and tabs status
    ''' to inform the user what should be done to make the record in a condition to be saved
    ''' </remarks>
    Private Function FormIsValid() As IMethodResult
        If Me.BusinessObject Is Nothing Then Return New MethodResult(IMethodResult.MethodResultStatus.UserErr, "Business Object not set.")
        Return UIHasErrors()
    End Function

#Region "Control to Object"
    ''' <summary>
    ''' Get data from the UI.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub GetUIData()
        With Me.BusinessObject
            .AppUserId = AppUserId()
            .BranchName = BranchName()
            .KeyName = KeyName()
            .KeyValue = KeyValue()
            .XMLValue = XMLValue()
            ' The timestamp comes from the form field, not a control. It is the value loaded by
            ' SetUIData or refreshed after the last save.
            .ConcurTimeStamp = ConcurTimeStamp()
        End With
    End Sub

    ''' <summary>
    ''' Set data into the UI.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetUIData()
        With Me.BusinessObject
            Me.AppUserId = .AppUserId
            Me.BranchName = .BranchName
            Me.KeyName = .KeyName
            Me.KeyValue = .KeyValue
            Me.XMLValue = .XMLValue
            Me.ConcurTimeStamp = .ConcurTimeStamp
            ' CreatedDateTime is refreshed from the row so the next LoadListControls uses the
            ' record's own date.
            Me.CreatedDateTime = .CreatedDateTime
        End With
    End Sub
#End Region

End Class
