' Edits one AppRegistry record through four editor controls (branch name, key name, key value, XML
' value) that mirror fields of the business object held in DataObject. OpenRecord loads an
' existing row or creates a new one and copies its fields into the controls with SetUIData.
' SaveRecord validates, re-opens the stored row by the previous key, copies the controls back with
' GetUIData and saves, handling concurrency and deletion results. Edits mark the form dirty and
' re-validate the whole record when a control is left. The form adds itself to Application.Forms
' when built, removes itself when closed, and closes itself when notified that its record was
' deleted or purged.
Imports System.ComponentModel
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports Torvovia.WinUI.BaseForms

Public Class AppRegistryEdit
    Inherits BaseEditForm

    ''' <summary>
    ''' Raised by the Id setter only when the new value differs from the current one; this form
    ''' handles it to refresh the tab pages.
    ''' </summary>
    Public Event IdChanged(Value As Object)

    Private mListSource As IFormListHelper
    Private mbFirstFocusSet As Boolean
    ''' <summary>
    ''' Holds 0 while a new, unsaved record is shown; after a save it takes the key the business
    ''' object assigned.
    ''' </summary>
    Private mKeyValue As Object 'ID
    Private mOldKeyValue As Object 'Value before last save
    Private mnMessageID As Integer
    Private mdteCreatedDateTime As Date
    ''' <summary>
    ''' Taken from the business object on load and after each save, and written back to it by
    ''' GetUIData before a save, so the stored row's stamp is compared against the one the user
    ''' started from.
    ''' </summary>
    Private mwConcurTimeStamp() As Byte

    Private Sub AppRegistryEdit_AddButtonClicked(ByRef cancel As Boolean) Handles Me.AddButtonClicked
        AddNew()
    End Sub

    Private Sub AppRegistryEdit_SaveButtonClicked(ByRef cancel As Boolean) Handles Me.SaveButtonClicked
        Try
            ' SaveRecord returns False on validation errors, a concurrency conflict, a deleted
            ' record or any other failed result; the form then stays open with the user's edits.
            If SaveRecord() = False Then Exit Sub
            If SaveClosesForm Then Me.Close()

        Catch ex As Exception
            mSysArgs.ShowErr(System.Reflection.MethodBase.GetCurrentMethod().Name, ex)
        End Try
    End Sub

    Private Sub AppRegistryEdit_CancelButtonClicked(ByRef cancel As Boolean) Handles Me.CancelButtonClicked
        Try
            Me.Close()

        Catch ex As Exception
            mSysArgs.ShowErr(System.Reflection.MethodBase.GetCurrentMethod().Name, ex)
        End Try
    End Sub

    Private Sub AppRegistryEdit_DoOpenRecord(id As Object, ByRef cancel As Boolean) Handles Me.DoOpenRecord
        ' CInt throws if the id cannot be converted to an integer; a failed open sets cancel so
        ' the caller does not go on.
        cancel = Not (OpenRecord(CInt(id)))
    End Sub

    Private Sub AppRegistryEdit_DoSaveRecord(ByRef cancel As Boolean) Handles Me.DoSaveRecord
        Try
            ' An exception is shown and also counted as a cancelled save, so the caller never
            ' treats it as saved.
            cancel = Not SaveRecord()
        Catch ex As Exception
            cancel = True
            mSysArgs.ShowErr(System.Reflection.MethodBase.GetCurrentMethod().Name, ex)
        End Try
    End Sub

    Private Sub AppRegistryEdit_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            ' Any failure to load or convert the image is ignored and the form keeps its default
            ' icon.
            Me.Icon = ObjectImageManager.IconFromBitmap(CType(ObjectImageManager.LoadObjectImage(GetType(Core.AppRegistry).Name), Bitmap))
        Catch
        End Try
    End Sub

    Private Sub AppRegistryEdit_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Try
            ' Passing True forces focus even if the first focus was already set.
            FirstFocusSet(True)
        Catch
        End Try
    End Sub

    Private Sub AppRegistryEdit_IdChanged(value As Object) Handles Me.IdChanged
        Try
            BaseTabsRefresh()

        Catch ex As Exception
            mSysArgs.ShowErr(Me.Name & "." & System.Reflection.MethodBase.GetCurrentMethod().Name, ex)
        End Try
    End Sub

    Private Sub AppRegistryEdit_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Try
            ' When CanIMoveOn is False, both the base-form flag and e.Cancel are set so the close
            ' stops and the form stays as it is.
            If Not CanIMoveOn() Then
                ' IF FORM IS DIRTY, ASK IF USER WANTS TO SAVE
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

    Public Sub New()
        ' The parameterless constructor uses the shared common system arguments from the base
        ' business class.
        Me.New(BaseBusinessClass.SysArgsCommon, Nothing)
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments)
        Me.New(sysArgs, Nothing)
    End Sub

    ''' <summary>
    ''' InitializeComponent must run before NewCommon, because DataBoundControlsInit registers the
    ''' controls it creates.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, listSource As IFormListHelper)
        MyBase.New()

        InitializeComponent()

        NewCommon(sysArgs, listSource)
    End Sub

    Public Sub New(ByVal businessObject As Core.AppRegistry)
        Me.New(businessObject, Nothing)
    End Sub

    ''' <summary>
    ''' Only the system arguments of the given business object are used here; a null object throws
    ''' before any setup.
    ''' </summary>
    Public Sub New(ByVal businessObject As Core.AppRegistry, listSource As IFormListHelper)
        MyBase.New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        If businessObject Is Nothing Then Throw New ArgumentNullException("businessObject", "businessObject is null.")

        NewCommon(businessObject.SysArgs, listSource)
    End Sub

    Private Sub NewCommon(sysArgs As ISystemArguments, listSource As IFormListHelper)
        ' A null argument throws before any field is set or the form is registered.
        If sysArgs Is Nothing Then Throw New ArgumentNullException("sysArgs", "sysArgs is null.")

        Me.mSysArgs = sysArgs

        ' A new AppRegistry is created only when the base form has no data object yet.
        If DataObject Is Nothing Then DataObject = New Core.AppRegistry(sysArgs)

        DataBoundControlsInit()

        ' OPEN FORM
        Application.Forms.Add(Me)
    End Sub

    ''' <summary>
    ''' Undoes the registration made in NewCommon; OpenForm also calls this handler directly when
    ''' the record fails to open.
    ''' </summary>
    Private Sub AppRegistryEdit_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed

        ' Clean up any factory references (if there are any). 
        mListSource = Nothing

        ' REMOVE FORM REFERENCE
        mSysArgs = Nothing
        Application.Forms.Remove(Me)

    End Sub

    ''' <summary>
    ''' Returns Nothing when DataObject is not an AppRegistry; UIHasErrors and FormIsValid check for
    ''' that, while GetUIData and SetUIData do not.
    ''' </summary>
    <Browsable(False)>
    Public Overloads Property BusinessObject As Core.AppRegistry
        Get
            If TypeOf DataObject Is Core.AppRegistry Then
                Return CType(DataObject, Core.AppRegistry)
            Else
                Return Nothing
            End If
        End Get
        Set(value As Core.AppRegistry)
            DataObject = value
        End Set
    End Property

    ''' <summary>
    ''' When nonzero, every successful SaveRecord sends a message with this number and the record
    ''' key as text through the object events service.
    ''' </summary>
    <Browsable(False)>
    Public Property MessageID() As Integer
        Get
            Return mnMessageID
        End Get
        Set(ByVal Value As Integer)
            mnMessageID = Value
        End Set
    End Property

    Public Overrides Property Id() As Object
        Get
            Return mKeyValue
        End Get
        Set(ByVal Value As Object)
            Dim lbChanged As Boolean
            ' Object.Equals copes with Nothing on either side and compares boxed values by type
            ' and value, so assigning the same integer key again raises no event.
            lbChanged = Not Object.Equals(mKeyValue, Value)
            mKeyValue = Value
            If lbChanged Then RaiseEvent IdChanged(Value)
        End Set
    End Property

    Public Property AppRegistryBranchName() As String
        Get
            Try
                ' If converting the editor value throws, the getter returns an empty string
                ' instead.
                Return CStr(TxtAppRegistryBranchName.EditValue)
            Catch
                Return ""
            End Try
        End Get
        Set(ByVal Value As String)
            ' Nothing and an empty string are both stored as "", so the control is never left
            ' holding Nothing after a set.
            If String.IsNullOrEmpty(Value) Then
                TxtAppRegistryBranchName.EditValue = ""
            Else
                TxtAppRegistryBranchName.EditValue = Value
            End If
        End Set
    End Property

    Public Property KeyName() As String
        Get
            Try
                Return CStr(TxtKeyName.EditValue)
            Catch
                Return ""
            End Try
        End Get
        Set(ByVal Value As String)
            If String.IsNullOrEmpty(Value) Then
                TxtKeyName.EditValue = ""
            Else
                TxtKeyName.EditValue = Value
            End If
        End Set
    End Property

    Public Property KeyValue() As String
        Get
            Try
                Return CStr(TxtKeyValue.EditValue)
            Catch
                Return ""
            End Try
        End Get
        Set(ByVal Value As String)
            If String.IsNullOrEmpty(Value) Then
                TxtKeyValue.EditValue = ""
            Else
                TxtKeyValue.EditValue = Value
            End If
        End Set
    End Property

    Public Property XMLValue() As String
        Get
            Try
                ' When the editor shows no text, "" is returned whatever EditValue holds.
                If Len(MEdtXMLValue.Text) = 0 Then Return ""
                Return CStr(MEdtXMLValue.EditValue)
            Catch
                Return ""
            End Try
        End Get
        Set(ByVal Value As String)
            If String.IsNullOrEmpty(Value) Then
                MEdtXMLValue.EditValue = ""
            Else
                MEdtXMLValue.EditValue = Value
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
        Set(ByVal Value() As Byte)
            mwConcurTimeStamp = Value
        End Set
    End Property


    Public Property OldId() As Object
        Get
            Return mOldKeyValue
        End Get
        Set(ByVal Value As Object)
            mOldKeyValue = Value
        End Set
    End Property

    ''' <summary>
    ''' Called by OpenRecord before SetUIData, so any lookup lists would be filled before values are
    ''' placed into the controls.
    ''' </summary>
    Public Sub LoadListControls()
    End Sub

    Public Sub OpenForm(ByVal id As Integer)
        ' With no defaults given, an empty list is used, so ApplyDefaultValues has nothing to
        ' apply.
        OpenForm(id, New List(Of DefaultValue))
    End Sub

    Public Sub OpenForm(ByVal id As Integer, defaultValues As List(Of DefaultValue))
        Me.DefaultValues = defaultValues

        ' On failure the cleanup handler is called directly and the form disposed, so it leaves
        ' Application.Forms without ever being shown.
        If OpenRecord(id) = False Then
            Me.Close()
            AppRegistryEdit_FormClosed(Me, New FormClosedEventArgs(CloseReason.None))
            Me.Dispose()
            Exit Sub
        End If
        ' Tabs are refreshed before Show so the first view already matches the record.
        BaseTabsRefresh()
        Me.Show()
    End Sub

    Public Sub AddNew()

        ' Stops when the current record still holds changes the user does not let go of.
        If Not CanIMoveOn() Then Exit Sub

        ' CREATE NEW BUS OBJ AND BIND
        If OpenRecord(0) = False Then Exit Sub
        ' RESET DIRTY FLAG
        DirtyReset()
        FirstFocusSet(True)

    End Sub

    ''' <summary>
    ''' A value of 0 creates a new record; any other value loads that key. Example: OpenRecord(42)
    ''' with an OK result sets ExistingRecord, fills the controls and sets Id and OldId to 42; a
    ''' failed load sets NoRecord, shows the error and returns False with Id unchanged.
    ''' </summary>
    Public Function OpenRecord(ByVal value As Integer) As Boolean
        If DataObject Is Nothing Then
            Throw New NullReferenceException("DataObject is not set, call Init first!")
        End If

        If value = 0 Then
            DataObject.AddNew()
            BaseEditRecordState = BaseEditRecordStateIndex.NewRecord
        Else
            Dim mr As IMethodResult = BusinessObject.OpenRecord(value)
            If mr.Result = IMethodResult.MethodResultStatus.OK Then
                BaseEditRecordState = BaseEditRecordStateIndex.ExistingRecord
            Else
                BaseEditRecordState = BaseEditRecordStateIndex.NoRecord
                mSysArgs.ShowErr(Me, mr)
                Return False
            End If
        End If

        CreatedDateTime = BusinessObject.CreatedDateTime
        LoadListControls()
        SetUIData()
        ' Defaults are applied after SetUIData so they replace the blank values just placed in the
        ' controls; DirtyReset below keeps them from counting as user edits.
        If BaseEditRecordState = BaseEditRecordStateIndex.NewRecord Then
            ' SET ALL DEFAULT VALUES
            ApplyDefaultValues(Me)
        End If

        ' For a different key this raises IdChanged and so refreshes the tabs.
        Id = value
        OldId = value
        DirtyReset()

        ' Validation runs at once so field errors show as soon as the record appears; the result
        ' is not used here.
        UIHasErrors()

        Return True
    End Function

    Public Overrides Function IsNew() As Boolean
        If BusinessObject Is Nothing Then Return False

        Return BusinessObject.IsNew
    End Function

    Public Overrides Function SaveRecord() As Boolean
        Dim mr As IMethodResult = FormIsValid()
        If mr.Result <> IMethodResult.MethodResultStatus.OK Then
            mSysArgs.ShowErr(Me, mr) : Return False
        End If

        With BusinessObject
            ' The re-open comes before GetUIData so the values typed by the user are applied on
            ' top of the stored row instead of being replaced by it.
            If Not .IsNew Then
                ' NOT REALLY NEEDED, SINCE WE HAVE ALREADY CHECKED THIS ON ENTERING THE SCREEN BUT IT DOES NO HARM FOR CONCURRENCY CHECKING
                mr = .OpenRecord(OldId)            ' MUST USE OLD KEY VALUE SINCE WE MAY HAVE CHANGED IT
                If mr.Result <> IMethodResult.MethodResultStatus.OK Then
                    mSysArgs.ShowErr(Me, mr) : Return False
                End If
            End If

            GetUIData()

            ' When nothing differs, no save is attempted, yet the dirty flag is still reset and
            ' the change message below is still sent.
            If .HasChanges Then
                mr = .SaveRecord()
                Select Case mr.Result
                    Case IMethodResult.MethodResultStatus.AlreadyChanged
                        mSysArgs.ShowErr(Me, mr)
                        Return False
                    Case IMethodResult.MethodResultStatus.Deleted
                        ' On OK the record is re-opened in a new form and this save returns False.
                        Dim vbResult As DialogResult = MessageBoxShow(mr.ErrorMessage & vbCrLf & "Re-open this record now?", Text, MessageBoxButtons.OKCancel, MessageBoxIcon.Question)
                        If vbResult = DialogResult.OK Then
                            ' The new form gets the same system arguments; clearing fm only drops
                            ' the local reference, and the new form stays open on its own.
                            Dim fm As New Torvovia.WinUI.AppRegistryEdit(mSysArgs)
                            fm.OpenForm(CInt(Id))
                            fm.Text = "Re-opened: " & fm.Text
                            fm = Nothing
                        End If
                        Return False
                    ' OK falls through to the key and state updates below.
                    Case IMethodResult.MethodResultStatus.OK
                    Case Else
                        mSysArgs.ShowErr(Me, mr)
                        Return False
                End Select
                SavingParentRecord = True
                ' UPDATE KEY VALUE
                Id = .ID
                OldId = CInt(Id)
                ' RE-READ CONCUR TIMESTAMP
                ConcurTimeStamp = .ConcurTimeStamp
                BaseEditRecordState = BaseEditRecordStateIndex.ExistingRecord
                SavingParentRecord = False
            End If
            If ShowBaseTabControl Then
            End If

            ' RESET DIRTY FLAG
            DirtyReset()
        End With

        ' MESSAGE BUSINESS CLASS, I CHANGED
        If mnMessageID <> 0 AndAlso BusinessObject.SysArgs.ObjectEvents IsNot Nothing Then

            ' Sent after every successful save while MessageID is nonzero, even when nothing was
            ' changed.
            BusinessObject.SysArgs.ObjectEvents.SendMessage(mnMessageID, Id.ToString())

        End If

        Return True
    End Function

    ''' <summary>
    ''' With override False focus is set only the first time; with True it is always set. Errors
    ''' from Focus are ignored.
    ''' </summary>
    Public Sub FirstFocusSet(ByVal override As Boolean)
        Try
            If mbFirstFocusSet = False Or override Then
                mbFirstFocusSet = True
                TxtAppRegistryBranchName.Focus()

            End If

        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Clears old errors, copies the controls into the business object so validation sees unsaved
    ''' edits, shows each result on the UI, and returns either a failure carrying the list or OK.
    ''' This changes the business object even when no save follows.
    ''' </summary>
    Public Function UIHasErrors() As IMethodResult
        ErrorsClear()

        If BusinessObject Is Nothing Then
            Return New MethodResult(IMethodResult.MethodResultStatus.DBError, "Business Object not set.")
        End If

        GetUIData()
        Dim vres As List(Of IValidateRecordResult) = BusinessObject.ValidateRecord()
        AddErrorsToUI(vres)

        If vres.Count > 0 Then
            Return New MethodResult(vres)
        End If
        Return New MethodResult(IMethodResult.MethodResultStatus.OK)
    End Function

    ''' <summary>
    ''' Each control is paired with the name of the form property and business object field it
    ''' mirrors.
    ''' </summary>
    Private Sub DataBoundControlsInit()

        AddDataBoundControl(TxtAppRegistryBranchName, "AppRegistryBranchName")
        AddDataBoundControl(TxtKeyName, "KeyName")
        AddDataBoundControl(TxtKeyValue, "KeyValue")
        AddDataBoundControl(MEdtXMLValue, "XMLValue")
    End Sub

    Private Sub TxtAppRegistryBranchName_EditValueChanged(sender As Object, e As EventArgs) Handles TxtAppRegistryBranchName.EditValueChanged
        Try
            ' Fires for programmatic sets too, such as those from SetUIData; OpenRecord calls
            ' DirtyReset afterwards to clear them.
            DirtyChanged()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub TxtAppRegistryBranchName_Validated(sender As Object, e As EventArgs) Handles TxtAppRegistryBranchName.Validated
        ' Leaving any one field re-validates the whole record, not just this field.
        UIHasErrors()
    End Sub

    Private Sub TxtKeyName_EditValueChanged(sender As Object, e As EventArgs) Handles TxtKeyName.EditValueChanged
        Try
            DirtyChanged()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub TxtKeyName_Validated(sender As Object, e As EventArgs) Handles TxtKeyName.Validated
        UIHasErrors()
    End Sub

    Private Sub TxtKeyValue_EditValueChanged(sender As Object, e As EventArgs) Handles TxtKeyValue.EditValueChanged
        Try
            DirtyChanged()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub TxtKeyValue_Validated(sender As Object, e As EventArgs) Handles TxtKeyValue.Validated
        UIHasErrors()
    End Sub

    Private Sub MEdtXMLValue_EditValueChanged(sender As Object, e As EventArgs) Handles MEdtXMLValue.EditValueChanged
        Try
            DirtyChanged()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub MEdtXMLValue_Validated(sender As Object, e As EventArgs) Handles MEdtXMLValue.Validated
        UIHasErrors()
    End Sub

    Private Sub XtraTabCtrlBase_SelectedPageChanged(ByVal sender As Object, ByVal e As DevExpress.XtraTab.TabPageChangedEventArgs) Handles XtraTabCtrlBase.SelectedPageChanged
        Try
            BaseTabsRefresh()
        Catch ex As Exception
            mSysArgs.ShowErr(Me.Name & "." & System.Reflection.MethodBase.GetCurrentMethod().Name, ex)
        End Try
    End Sub

    Private Sub BaseTabsRefresh()

        If ShowBaseTabControl Then
            'currently there are no lists in this tab control
            Select Case XtraTabCtrlBase.SelectedTabPage.Name
            End Select
        End If

    End Sub

    Private Sub BaseTabsClose()
    End Sub

    ''' <summary>
    ''' Only AppRegistry notifications matter. A delete closes the form when its key is among the
    ''' deleted ids, given as a list or a single value; for example Values holding 3 and 7 closes a
    ''' form showing record 7. A purge closes the form whatever its key.
    ''' </summary>
    Private Sub objObjectEvents_evtObjectChanged(ByVal ObjectType As String, ByVal Action As IObjectEvents.zalbeRexAction, ByVal Values As Object) Handles Me.ObjectChanged
        Try
            Select Case ObjectType
                Case "AppRegistry"
                    Select Case Action
                        Case IObjectEvents.zalbeRexAction.rDeleteAction      'if a record is deleted and has the form open for an existing record close it
                            Dim id As Integer
                            If TypeOf (Values) Is System.Collections.IList Then
                                For Each id In DirectCast(Values, List(Of Integer))
                                    If mKeyValue.Equals(id) Then
                                        Me.Close()
                                        Exit Sub
                                    End If
                                Next
                            Else
                                id = CInt(Values)
                                If mKeyValue.Equals(id) Then
                                    Me.Close()
                                End If
                                Exit Sub
                            End If
                        Case IObjectEvents.zalbeRexAction.rPurgeAction
                            Me.Close()
                    End Select
            End Select
        Catch ex As Exception
            mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & System.Reflection.MethodBase.GetCurrentMethod().Name, ex)
        End Try
    End Sub

    Private Sub objObjectEvents_evtSendMessage(ByVal MessageId As Long, ByVal Message As Object) Handles objObjectEvents.evtSendMessage

    End Sub

    Private Sub FirstFocusSet()
        FirstFocusSet(False)
    End Sub

    ''' <summary>
    ''' Adds the missing-object check in front of the full UI validation.
    ''' </summary>
    Private Function FormIsValid() As IMethodResult
        If BusinessObject Is Nothing Then
            Return New MethodResult(IMethodResult.MethodResultStatus.DBError, "Business Object not set.")
        End If

        Return UIHasErrors()
    End Function

    ''' <summary>
    ''' Copies the four edited fields and the kept timestamp into the business object;
    ''' CreatedDateTime is not copied back.
    ''' </summary>
    Private Sub GetUIData()

        With BusinessObject
            .AppRegistryBranchName = AppRegistryBranchName
            .KeyName = KeyName
            .KeyValue = KeyValue
            .XMLValue = XMLValue
            .ConcurTimeStamp = ConcurTimeStamp
        End With

    End Sub

    ''' <summary>
    ''' Setting the controls here fires their EditValueChanged handlers, so callers reset the dirty
    ''' flag afterwards.
    ''' </summary>
    Private Sub SetUIData()
        With BusinessObject
            AppRegistryBranchName = .AppRegistryBranchName
            KeyName = .KeyName
            KeyValue = .KeyValue
            XMLValue = .XMLValue
            CreatedDateTime = .CreatedDateTime
            ConcurTimeStamp = .ConcurTimeStamp
        End With
    End Sub

End Class
