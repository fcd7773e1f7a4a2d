Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports Torvovia.WinUI.BaseForms
Public Class InstallRequirementEdit
    Inherits BaseEditForm

    Private mListSource As IFormListHelper
    Private mbFirstFocusSet As Boolean
    Private mKeyValue As Object       ' The current record ID - don't reset until you assign a new key value 
    Private mOldKeyValue As Object   ' The 'old' record ID - only reset when a NEW record successfully saved into the database 
    Private mnMessageID As Integer
    Private mdteCreatedDateTime As Date
    Private mdteDeletedDate As Date
    Private mwConcurTimeStamp As Byte()

#Region "AutoAdd / AutoSave / AutoCancel"

    Private Sub InstallRequirementEdit_AddButtonClicked(ByRef cancel As Boolean) _
      Handles MyBase.AddButtonClicked
        AddNew()
    End Sub

    Private Sub InstallRequirementEdit_SaveButtonClicked(ByRef cancel As Boolean) _
      Handles MyBase.SaveButtonClicked
        Try
            If Not SaveRecord() Then Exit Sub
            ' The form closes only after a successful save, so a failed or declined save leaves
            ' the edits on screen.
            If SaveClosesForm Then Me.Close()
        Catch ex As Exception
            mSysArgs.ShowErr(System.Reflection.MethodBase.GetCurrentMethod().Name, ex)
        End Try
    End Sub

    Private Sub InstallRequirementEdit_CancelButtonClicked(ByRef cancel As Boolean) _
      Handles MyBase.CancelButtonClicked
        Try
            Me.Close()
        Catch ex As Exception
            mSysArgs.ShowErr(System.Reflection.MethodBase.GetCurrentMethod().Name, ex)
        End Try
    End Sub

    ''' <summary>
    ''' The base passes the id as Object, so it must convert to Integer here.
    ''' </summary>
    Private Sub InstallRequirementEdit_DoOpenRecord(ByVal id As Object, ByRef cancel As Boolean) Handles MyBase.DoOpenRecord
        cancel = Not OpenRecord(CInt(id))
    End Sub

    Private Sub InstallRequirementEdit_DoSaveRecord(ByRef cancel As Boolean) Handles MyBase.DoSaveRecord
        Try
            cancel = Not SaveRecord()
        Catch ex As Exception
            cancel = True
            mSysArgs.ShowErr(System.Reflection.MethodBase.GetCurrentMethod().Name, ex)
        End Try
    End Sub

#End Region

#Region "Form Load / Close"

    Private Sub InstallRequirementEdit_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        Try
            ' Failure to load the image is ignored and the form keeps its default icon.
            Me.Icon = ObjectImageManager.IconFromBitmap(CType(ObjectImageManager.LoadObjectImage(GetType(InstallRequirement).Name), Bitmap))
        Catch ex As Exception
        End Try
    End Sub 'Form

    Private Sub InstallRequirementEdit_Shown(sender As Object, e As System.EventArgs) _
      Handles Me.Shown
        Try
            FirstFocusSet(True)
        Catch ex As Exception
            'don't throw exception
        End Try
    End Sub  'Form shown

    Private Sub InstallRequirementEdit_IdChanged(value As Object) Handles Me.IdChanged
        Try
            BaseTabsRefresh()                                                ' Refresh the data in any base tabs
        Catch ex As Exception
            mSysArgs.ShowErr(Me.Name & "." & System.Reflection.MethodBase.GetCurrentMethod().Name, ex)
        End Try
    End Sub 'IdChanged 

    ''' <summary>
    ''' FormClosingCancel is set together with e.Cancel when CanIMoveOn refuses, so the cancelled
    ''' close is known beyond this event.
    ''' </summary>
    Private Sub InstallRequirementEdit_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            If Not CanIMoveOn() Then
                FormClosingCancel = True
                e.Cancel = True
            Else
                e.Cancel = False

                'Unregister the preferences events and clear the record from preferences
                BaseTabsClose()                'Calls Close() on all open BaseTabs
            End If
        Catch ex As Exception
            mSysArgs.ShowErr(Me.Name & "." & System.Reflection.MethodBase.GetCurrentMethod().Name, ex)
        End Try
    End Sub 'FormClosing 

#End Region

#Region "New / Finalise"

    ' Constructor
    Public Sub New()
        ' Without arguments the form uses the shared BaseBusinessClass.SysArgsCommon.
        Me.New(BaseBusinessClass.SysArgsCommon, Nothing)
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments)
        Me.New(sysArgs, Nothing)
    End Sub

    ' Constructor
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal listSource As IFormListHelper)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        NewCommon(sysArgs, listSource)

    End Sub

    ' Constructor
    Public Sub New(ByVal businessObject As InstallRequirement)
        Me.New(businessObject, Nothing)
    End Sub

    Public Sub New(ByVal businessObject As InstallRequirement, ByVal listSource As IFormListHelper)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' This check must come before NewCommon because businessObject.SysArgs is read there.
        If businessObject Is Nothing Then Throw New ArgumentNullException("businessObject", "businessObject is null.")

        ' Only the SysArgs of businessObject is taken. The DataObject is the new
        ' InstallRequirement created in NewCommon unless one is already set.
        NewCommon(businessObject.SysArgs, listSource)

    End Sub

    Private Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal listSource As IFormListHelper)

        ' Check that the sysArgs is set 
        If sysArgs Is Nothing Then Throw New ArgumentNullException("sysArgs", "sysArgs is null.")

        Me.mSysArgs = sysArgs
        ' The Handles clauses for evtObjectChanged and evtSendMessage take effect through this
        ' assignment.
        objObjectEvents = sysArgs.ObjectEvents

        ' Instantiate a new, blank InstallRequirement class with the given SysArgs and use it as the DataObject for this edit form
        If DataObject Is Nothing Then
            Me.DataObject = New InstallRequirement(sysArgs)
        End If

        ' Bind the properties of the class to the form controls via the datasource in BaseEditForm
        DataBoundControlsInit()

        ' Add this instance to the applications form collection
        Application.Forms.Add(Me)

    End Sub 'New

    'finalise
    Private Sub InstallRequirementEdit_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles MyBase.FormClosed
        ' Assigning Nothing to the WithEvents field unhooks the object event handlers, so a closed
        ' form gets no further change or message events.
        objObjectEvents = Nothing
        mListSource = Nothing
        mSysArgs = Nothing

        ' Remove this instance from the applications form collection
        Application.Forms.Remove(Me)
    End Sub 'finalise

#End Region

#Region "Events"

    Public Event IdChanged(ByVal value As Object)

#End Region

#Region "Public Properties"

    <ComponentModel.Browsable(False)>
    Public Property BusinessObject() As InstallRequirement
        Get
            ' The getter returns Nothing when DataObject holds any other type, so callers must
            ' handle a missing object.
            If TypeOf DataObject Is InstallRequirement Then
                Return DirectCast(DataObject, InstallRequirement)
            Else
                Return Nothing
            End If
        End Get
        Set(value As InstallRequirement)
            DataObject = value
        End Set
    End Property

    'Set Message ID from Main Form
    <ComponentModel.Browsable(False)>
    Public Property MessageID() As Integer
        Get
            Return mnMessageID
        End Get
        Set(ByVal value As Integer)
            mnMessageID = value
        End Set
    End Property

#Region "Non-DataBound Properties"

    ''' <summary>
    ''' IdChanged is raised only when the value actually differs. For example, assigning 5 when Id
    ''' is already 5 raises nothing. The shared Equals also handles Nothing on either side.
    ''' </summary>
    Public Overrides Property Id() As Object
        Get
            Return mKeyValue
        End Get
        Set(value As Object)
            Dim changed As Boolean
            changed = Not Equals(mKeyValue, value)
            mKeyValue = value
            If changed Then RaiseEvent IdChanged(value)
        End Set
    End Property

#End Region

#Region "DataBound Properties"

    ''' <summary>
    ''' A Nothing EditValue is read back as Nothing, while the setter always stores "" instead of
    ''' Nothing or empty.
    ''' </summary>
    Public Property InstallRequirementName() As String
        Get
            Try
                Return CType(TxtInstallRequirementName.EditValue, String)
            Catch ex As Exception
                Return ""
            End Try
        End Get
        Set(ByVal value As String)
            If String.IsNullOrEmpty(value) Then
                TxtInstallRequirementName.EditValue = ""
            Else
                TxtInstallRequirementName.EditValue = value
            End If
        End Set
    End Property

    Public Property InstallRequirementDescription() As String
        Get
            Try
                Return CType(MEdtInstallRequirementDescription.EditValue, String)
            Catch ex As Exception
                Return ""
            End Try
        End Get
        Set(ByVal value As String)
            If String.IsNullOrEmpty(value) Then
                MEdtInstallRequirementDescription.EditValue = ""
            Else
                MEdtInstallRequirementDescription.EditValue = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The step control uses an n0 numeric mask limited to 8 characters. Any EditValue that cannot
    ''' convert to Integer is read back as 0.
    ''' </summary>
    Public Property InstallRequirementStep() As Integer
        Get
            Try
                Return CType(TxtInstallRequirementStep.EditValue, Integer)
            Catch ex As Exception
                Return 0
            End Try
        End Get
        Set(ByVal value As Integer)
            TxtInstallRequirementStep.EditValue = value
        End Set
    End Property

    Public Property InstallRequirementSQLCheck() As String
        Get
            Try
                Return CType(MEdtInstallRequirementSQLCheck.EditValue, String)
            Catch ex As Exception
                Return ""
            End Try
        End Get
        Set(ByVal value As String)
            If String.IsNullOrEmpty(value) Then
                MEdtInstallRequirementSQLCheck.EditValue = ""
            Else
                MEdtInstallRequirementSQLCheck.EditValue = value
            End If
        End Set
    End Property

    Public Property InstallRequirementNavigation() As String
        Get
            Try
                Return CType(TxtInstallRequirementNavigation.EditValue, String)
            Catch ex As Exception
                Return ""
            End Try
        End Get
        Set(ByVal value As String)
            If String.IsNullOrEmpty(value) Then
                TxtInstallRequirementNavigation.EditValue = ""
            Else
                TxtInstallRequirementNavigation.EditValue = value
            End If
        End Set
    End Property

#End Region

#Region "Non-Displayed Properties"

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
        Set(value As Object)
            mOldKeyValue = value
        End Set
    End Property

#End Region

#End Region

#Region "Public Functions"

    Public Sub LoadListControls()
    End Sub

    ' Overloaded procedure OpenForm to open form for maintenance of given object id
    Public Sub OpenForm(ByVal id As Integer)
        OpenForm(id, New List(Of DefaultValue))
    End Sub

    ' Overloaded procedure OpenForm to open form for maintenance of given object id
    Public Sub OpenForm(ByVal id As Integer, ByVal defaultValues As List(Of DefaultValue))

        ' set the default values
        Me.DefaultValues = defaultValues

        ' if load fails then close the form 
        If Not OpenRecord(id) Then
            Me.Close()
            InstallRequirementEdit_FormClosed(Me, New FormClosedEventArgs(CloseReason.None))
            Me.Dispose()
            Exit Sub
        End If

        ' Show Base Tabs for existing records
        BaseTabsRefresh()

        Me.Show()

    End Sub

    ' build a new install requirement record
    Public Sub AddNew()

        ' Test the current record 
        If Not (CanIMoveOn()) Then
            Exit Sub
        End If

        If Not OpenRecord(0) Then
            Exit Sub
        End If

        DirtyReset()

        ' Set first focus - by calling the entry function 
        FirstFocusSet(True)
    End Sub

    ' Populate the dialog box with the install requirement object refernced by the supplied id
    Public Function OpenRecord(ByVal value As Integer) As Boolean

        If DataObject Is Nothing Then
            ' No class is set, cannot open record
            Throw New NullReferenceException("DataObject is not set, call Init first!")
        End If

        ' Zero means a new record, and any other value is the key of an existing one.
        If value = 0 Then
            ' Changing from NO record to a NEW record 
            DataObject.AddNew()
            BaseEditRecordState = BaseEditRecordStateIndex.NewRecord
        Else
            'Existing
            Dim mr As IMethodResult = BusinessObject.OpenRecord(value)

            ' On failure the controls, Id and OldId keep their previous values, and only the
            ' record state changes to NoRecord.
            If mr.Result <> IMethodResult.MethodResultStatus.Pass Then
                BaseEditRecordState = BaseEditRecordStateIndex.NoRecord
                mSysArgs.ShowErr(Me, mr)
                Return False
            Else
                BaseEditRecordState = BaseEditRecordStateIndex.ExistingRecord
            End If
        End If

        CreatedDateTime = BusinessObject.CreatedDateTime
        LoadListControls()
        ' Setting EditValue raises EditValueChanged and DirtyChanged for each control, which is
        ' why DirtyReset follows further down.
        SetUIData()                          'Use Generated code to populate all the controls on the form

        ' Defaults are applied after SetUIData so they override the blank object's values, and
        ' before DirtyReset so they are not treated as user edits.
        If (BaseEditRecordState = BaseEditRecordStateIndex.NewRecord) Then
            ApplyDefaultValues(Me)
        End If

        ' Id is set only after the controls are filled, so IdChanged handlers see the loaded
        ' record.
        Id = value
        OldId = value
        DirtyReset()

        ' Check for any initial errors:
        UIHasErrors()

        Return True

    End Function

    ''' <summary>
    ''' No business object counts as not new.
    ''' </summary>
    Public Overrides Function IsNew() As Boolean

        If BusinessObject Is Nothing Then
            Return False
        Else
            Return BusinessObject.IsNew
        End If

    End Function 'IsNew

    'SaveRecord function in terms on methods of the business object
    Public Overrides Function SaveRecord() As Boolean
        Dim mr As IMethodResult
        Dim mrSave As IMethodResult

        mr = FormIsValid()
        If mr.Result <> IMethodResult.MethodResultStatus.Pass Then
            mSysArgs.ShowErr(Me, mr)
            Return False
        End If

        With BusinessObject
            ' Reopening by OldId reloads the business object from the store, replacing the values
            ' FormIsValid just pushed into it, which is why GetUIData is called again after this
            ' block. New records have nothing to reopen and skip this.
            If Not .IsNew Then
                ' Must ensure that the correct record is openend BEFORE attempting to update 
                ' We need to use the OldId, which is updated from the main UI form via a binding. 
                ' Note: This fixes a bug where a user would search for a record and then change the Id, 
                ' but had code in the save that caused the Id to be saved, not the OldId ! 
                mr = .OpenRecord(OldId)
                If mr.Result <> IMethodResult.MethodResultStatus.Pass Then
                    mSysArgs.ShowErr(Me, mr)
                    Return False
                End If
            End If

            'Use Generated code to set the object's porperties to match those on the UI
            GetUIData()                          'Use Generated code to update the object with all the values from the controls on the form

            ' Save the record if it has any changes 
            If .HasChanges Then

                mrSave = .SaveRecord()
                Select Case mrSave.Result
                    Case IMethodResult.MethodResultStatus.Fail
                        ' Save returned an error simply report it 
                        ' The error in this case will be handled by the method 
                        mSysArgs.ShowErr(Me, mrSave)
                        Return False
                    ' The user chooses between a second form reopened on this Id and staying on
                    ' the current edits. Either way this save returns False.
                    Case IMethodResult.MethodResultStatus.Reload
                        ' Save returned an informational message that allows 
                        ' Ask the user if they want to re-open the edit form on this record
                        Dim ans As DialogResult = MessageBoxShow(String.Format("{0}{1}Re-open this record now?", mrSave.ErrorMessage, ControlChars.NewLine), Me.Text, MessageBoxButtons.OKCancel, MessageBoxIcon.Question)

                        ' User reload record 
                        If ans = System.Windows.Forms.DialogResult.OK Then
                            ' Built from sysArgs only, the new form starts with its own blank
                            ' InstallRequirement. If its open fails, OpenForm closes and disposes
                            ' it.
                            Dim f As New InstallRequirementEdit(mSysArgs)
                            f.OpenForm(CInt(Id))
                            f.Text = "Re-opened: " & f.Text
                            ' This drops only the local reference; the new form stays listed in
                            ' Application.Forms from NewCommon until it is closed.
                            f = Nothing
                        End If
                        Return False
                    Case IMethodResult.MethodResultStatus.Pass
                        ' All OK no need to do anything extra
                    Case Else
                        mSysArgs.ShowErr(Me, mrSave)
                        Return False
                End Select

                ' SavingParentRecord is True only while Id, OldId and the stamp are copied back
                ' from the saved object. Setting Id here can raise IdChanged.
                SavingParentRecord = True

                ' Ensure the Id and ConcurTimeStamp are set from the business object 
                ' - in case they have changed via the save! 

                Id = .ID
                ' A new record gets its key from the save, so OldId must follow it here; otherwise
                ' the next save would take the existing-record path and reopen by the old value of
                ' 0.
                OldId = CInt(Id)
                ' GetUIData pushes this field back onto the business object on every save, so
                ' without refreshing it the next save would send the stamp read before this save.
                ConcurTimeStamp = .ConcurTimeStamp

                BaseEditRecordState = BaseEditRecordStateIndex.ExistingRecord
                SavingParentRecord = False
            End If
            If ShowBaseTabControl Then
                Dim msg As String = String.Empty
            End If
            DirtyReset()
        End With

        ' If required, send message back to main form
        If mnMessageID <> 0 Then
            If BusinessObject.SysArgs.ObjectEvents IsNot Nothing Then
                BusinessObject.SysArgs.ObjectEvents.SendMessage(mnMessageID, Me.Id.ToString)
            End If
        End If

        Return True

    End Function

    ' Ensures that the first textbox gets the focus - will set it once only per record - 
    '   unless the override is set 
    Public Sub FirstFocusSet(ByVal override As Boolean)

        Try
            ' Focus is set once unless override is True, and every call in this form passes True.
            If Not (mbFirstFocusSet) Or override Then

                mbFirstFocusSet = True
                TxtInstallRequirementName.Focus()

            End If
        Catch ex As Exception
        End Try

    End Sub

    ' Will check the controls on the UI for erros and update SysMessages (collection of propertyErrors objects) 
    Public Function UIHasErrors() As IMethodResult

        ' Clears the current errors
        ErrorsClear()

        If BusinessObject Is Nothing Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Error, "Business Object not set.")
        End If

        'Use Generated code to update the object with all the values from the controls on the form
        GetUIData()

        'Validate the business object and add the errors to the UI and SysMessages (so that they will get displayed in the message window)
        Dim errors As List(Of IValidateRecordResult) = BusinessObject.ValidateRecord
        AddErrorsToUI(errors)
        ' The result is Pass only when ValidateRecord returns an empty list.
        Return If(errors.Count > 0, New MethodResult(errors), New MethodResult(IMethodResult.MethodResultStatus.Pass))

    End Function

#End Region

#Region "DataBound Events"

    'The constructor of the concrete class (this has the Data-binding code) must do the following steps:
    '          set the datasource to the 'DataObject' property of type class BaseDataObject() <-- this is an auto-populated XXEdit public member of BaseEditForm class.  This is the generic class from which the View's 'XXXData' object gets inherited
    '          set the DataMember property to 'Data' .     <-- This one is of course critical to the data-binding taking place
    '          
    '       then we map the controls to their PropertyNames of the business object (XXXData) :
    Private Sub DataBoundControlsInit()

        Me.AddDataBoundControl(TxtInstallRequirementName, "InstallRequirementName")
        Me.AddDataBoundControl(MEdtInstallRequirementDescription, "InstallRequirementDescription")
        Me.AddDataBoundControl(TxtInstallRequirementStep, "InstallRequirementStep")
        Me.AddDataBoundControl(MEdtInstallRequirementSQLCheck, "InstallRequirementSQLCheck")
        Me.AddDataBoundControl(TxtInstallRequirementNavigation, "InstallRequirementNavigation")

    End Sub

    Private Sub TxtInstallRequirementName_EditValueChanged(sender As Object, e As System.EventArgs) Handles TxtInstallRequirementName.EditValueChanged
        Try
            ' Included to allow the form to check and handle the dirty status
            DirtyChanged()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        Finally
        End Try
    End Sub
    Private Sub TxtInstallRequirementName_Validated(sender As Object, e As System.EventArgs) Handles TxtInstallRequirementName.Validated
        UIHasErrors()
    End Sub

    Private Sub MEdtInstallRequirementDescription_EditValueChanged(sender As Object, e As System.EventArgs) Handles MEdtInstallRequirementDescription.EditValueChanged
        Try
            ' Included to allow the form to check and handle the dirty status
            DirtyChanged()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        Finally
        End Try
    End Sub
    Private Sub MEdtInstallRequirementDescription_Validated(sender As Object, e As System.EventArgs) Handles MEdtInstallRequirementDescription.Validated
        UIHasErrors()
    End Sub

    Private Sub TxtInstallRequirementStep_EditValueChanged(sender As Object, e As System.EventArgs) Handles TxtInstallRequirementStep.EditValueChanged
        Try
            ' Included to allow the form to check and handle the dirty status
            DirtyChanged()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        Finally
        End Try
    End Sub
    Private Sub TxtInstallRequirementStep_Validated(sender As Object, e As System.EventArgs) Handles TxtInstallRequirementStep.Validated
        UIHasErrors()
    End Sub

    Private Sub MEdtInstallRequirementSQLCheck_EditValueChanged(sender As Object, e As System.EventArgs) Handles MEdtInstallRequirementSQLCheck.EditValueChanged
        Try
            ' Included to allow the form to check and handle the dirty status
            DirtyChanged()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        Finally
        End Try
    End Sub
    Private Sub MEdtInstallRequirementSQLCheck_Validated(sender As Object, e As System.EventArgs) Handles MEdtInstallRequirementSQLCheck.Validated
        UIHasErrors()
    End Sub

    Private Sub TxtInstallRequirementNavigation_EditValueChanged(sender As Object, e As System.EventArgs) Handles TxtInstallRequirementNavigation.EditValueChanged
        Try
            ' Included to allow the form to check and handle the dirty status
            DirtyChanged()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        Finally
        End Try
    End Sub
    Private Sub TxtInstallRequirementNavigation_Validated(sender As Object, e As System.EventArgs) Handles TxtInstallRequirementNavigation.Validated
        UIHasErrors()
    End Sub

#End Region

#Region "Tabs Events and Methods"

    Private Sub XtraTabCtrlBase_SelectedPageChanged(sender As Object, e As DevExpress.XtraTab.TabPageChangedEventArgs) Handles XtraTabCtrlBase.SelectedPageChanged
        Try
            '
            ' tab control selected page has changed, refresh the base tabs
            '
            BaseTabsRefresh()
        Catch ex As Exception
            mSysArgs.ShowErr(Me.Name & "." & System.Reflection.MethodBase.GetCurrentMethod().Name, ex)
        End Try
    End Sub

    Private Sub BaseTabsRefresh()

        If Me.ShowBaseTabControl Then
            Dim currentTabName As String = Me.XtraTabCtrlBase.SelectedTabPage.Name
        End If

    End Sub 'Refresh

    Private Sub BaseTabsClose()
    End Sub

#End Region

#Region "Object Events Handlers"

    ''' <summary>
    ''' Only InstallRequirement events are handled. Deleted closes the form when its key is among
    ''' the deleted ids, and Destroyed closes it whatever the ids are.
    ''' </summary>
    Private Sub objObjectEvents_evtObjectChanged(ObjectType As String, Action As IObjectEvents.zalbeRexAction, Values As Object) Handles objObjectEvents.evtObjectChanged
        Try
            Select Case ObjectType
                Case "InstallRequirement"
                    Select Case Action
                        Case IObjectEvents.zalbeRexAction.Deleted
                            ' Close the form if the current record was deleted 
                            If TypeOf Values Is System.Collections.IList Then
                                ' The key is a boxed Integer from OpenRecord, so Equals matches
                                ' only an Integer with the same value.
                                For Each i As Integer In CType(Values, List(Of Integer))
                                    If mKeyValue.Equals(i) Then
                                        ' Closing still goes through FormClosing, so CanIMoveOn
                                        ' can keep the form open.
                                        Me.Close()
                                        Exit Sub
                                    End If
                                Next
                            Else
                                Dim i As Integer = CInt(Values)
                                If mKeyValue.Equals(i) Then
                                    Me.Close()
                                    Exit Sub
                                End If
                            End If
                        Case IObjectEvents.zalbeRexAction.Destroyed
                            Me.Close()
                    End Select
            End Select
        Catch ex As Exception
            mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & System.Reflection.MethodBase.GetCurrentMethod().Name, ex)
        End Try
    End Sub

    Private Sub objObjectEvents_evtSendMessage(MessageId As Long, Message As Object) Handles objObjectEvents.evtSendMessage
        '
        ' no action required at this time
        '
    End Sub

#End Region

#Region "Private Methods"

    Private Sub FirstFocusSet()
        FirstFocusSet(False)
    End Sub

    ''' <summary>
    ''' Without a business object an Error result is returned instead of running validation.
    ''' </summary>
    Private Function FormIsValid() As IMethodResult
        If BusinessObject Is Nothing Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Error, "Business Object not set.")
        Else
            Return UIHasErrors()
        End If
    End Function

    Private Sub GetUIData()
        Dim bo As InstallRequirement = Me.BusinessObject

        bo.InstallRequirementName = Me.InstallRequirementName
        bo.InstallRequirementDescription = Me.InstallRequirementDescription
        bo.InstallRequirementStep = Me.InstallRequirementStep
        bo.InstallRequirementSQLCheck = Me.InstallRequirementSQLCheck
        bo.InstallRequirementNavigation = Me.InstallRequirementNavigation

        ' These fields are not on screen; they carry the values SetUIData captured at load, so the
        ' concurrency stamp sent with a save is the one read when the record was opened or last
        ' saved.
        bo.DeletedDate = Me.DeletedDate
        bo.ConcurTimeStamp = Me.ConcurTimeStamp
    End Sub

    Private Sub SetUIData()
        Dim bo As InstallRequirement = Me.BusinessObject

        Me.InstallRequirementName = bo.InstallRequirementName
        Me.InstallRequirementDescription = bo.InstallRequirementDescription
        Me.InstallRequirementStep = bo.InstallRequirementStep
        Me.InstallRequirementSQLCheck = bo.InstallRequirementSQLCheck
        Me.InstallRequirementNavigation = bo.InstallRequirementNavigation

        ' CreatedDateTime is read here, but GetUIData never writes it back to the object.
        Me.CreatedDateTime = bo.CreatedDateTime
        Me.DeletedDate = bo.DeletedDate
        Me.ConcurTimeStamp = bo.ConcurTimeStamp

        bo = Nothing
    End Sub

#End Region

End Class
