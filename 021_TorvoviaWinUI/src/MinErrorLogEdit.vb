' An edit form for a single ErrorLog record, built on a base edit form that holds the data object.
' Each public property maps one model field to one editor control. SetUIData copies the model into
' the controls and GetUIData copies the controls back into the model. OpenRecord either creates or
' loads the record, fills the controls, applies any defaults and validates, and SaveRecord
' validates, reloads the stored record, overlays the edits and saves. Shared object events close
' the form when its record is deleted or a key is reassigned, and NewCommon and FormClosed
' register the form in Application.Forms and remove it again.
Imports System.Reflection
Imports System.ComponentModel

Public Class MinErrorLogEdit
    Inherits BaseForms.BaseDapperEditForm

#Region " Public Interface - Properties "
#Region " BusinessObject "
    ''' <summary>
    ''' Casts the base DapperObject to the ErrorLog type, so it reads Nothing until NewCommon
    ''' creates one and throws InvalidCastException if the base holds an object of another type.
    ''' </summary>
    Public Property BusinessObject() As Torvovia.Core.DapperBusinessObjects.ErrorLog
        Get
            Return CType(DapperObject, Torvovia.Core.DapperBusinessObjects.ErrorLog)
        End Get
        Set(ByVal value As Torvovia.Core.DapperBusinessObjects.ErrorLog)
            DapperObject = value
        End Set
    End Property
#End Region
#Region " MessageID "
    Private mnMessageID As Integer
    <Browsable(False)> _
    Public Property MessageID() As Integer
        Get
            Return mnMessageID
        End Get
        Set(ByVal value As Integer)
            mnMessageID = value
        End Set
    End Property
#End Region
#Region " Id "
    Private mKeyValue As Object
    ''' <summary>
    ''' The key of the open record. Object.Equals guards the event, so IdChanged fires only on a
    ''' real change: Nothing to 7 raises it, 7 to 7 does not, and a boxed Long 7 differs from a
    ''' boxed Integer 7.
    ''' </summary>
    Public Overrides Property Id() As Object
        Get
            Return mKeyValue
        End Get
        Set(ByVal value As Object)
            Dim bChanged = Not Object.Equals(mKeyValue, value)
            mKeyValue = value
            If bChanged Then
                RaiseEvent IdChanged(value)
            End If
        End Set
    End Property
    Public Event IdChanged(ByVal value As Object)
#End Region
#Region " Properties Created by Wizard "
    Public Property ErrorTime() As Date
        Get
            Return DtpErrorTime.EditValue
        End Get
        Set(ByVal value As Date)
            ' The editor receives whatever SetProperty returns for the property name, the new
            ' value and the current value read through the getter.
            DtpErrorTime.EditValue = SetProperty("ErrorTime", value, ErrorTime)
        End Set
    End Property
    Public Property AppUserId() As Integer
        Get
            ' Reading this getter has a side effect: an empty combo is given 0, so an unselected
            ' user reads as 0. DirectCast then requires the EditValue to be a boxed Integer.
            If CmbAppUserId.EditValue Is Nothing Then CmbAppUserId.EditValue = 0
            Return DirectCast(CmbAppUserId.EditValue, Integer)
        End Get
        Set(ByVal value As Integer)
            CmbAppUserId.EditValue = SetProperty("AppUserId", value, AppUserId)
        End Set
    End Property
    Private mAppUser As Torvovia.Core.AppUser
    ''' <summary>
    ''' Kept lazily and re-synced with AppUserId on each read. And binds tighter than OrElse, so the
    ''' reload test is (ID is Nothing and AppUserId &gt; 0) or CInt(ID) differs from AppUserId. With
    ''' ID Nothing and AppUserId 0, CInt gives 0, so nothing reloads. With ID Nothing and AppUserId
    ''' 5, the record opens.
    ''' </summary>
    Public ReadOnly Property AppUser() As Torvovia.Core.AppUser
        Get
            If mAppUser Is Nothing Then
                mAppUser = New Torvovia.Core.AppUser(mSysArgs)
                mAppUser.AddNew()
            End If
            With mAppUser
                If .ID Is Nothing And AppUserId > 0 OrElse _
                       CInt(.ID) <> AppUserId Then
                    If AppUserId = 0 Then
                        .AddNew()
                    Else
                        Dim Result = .OpenRecord(AppUserId)
                        If Not Result.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success Then
                            ' The cache is dropped before throwing, so the next read starts again
                            ' from a fresh AddNew rather than from a half-opened record.
                            mAppUser = Nothing
                            Throw New System.ApplicationException("Unable to open AppUser record. " & _
                                                                  Result.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return mAppUser
        End Get
    End Property
    Public Property UserName() As String
        Get
            Try
                ' Empty text returns "" whatever EditValue holds, and any exception while reading
                ' also yields "". The other text properties below follow the same pattern.
                If Len(TxtUserName.Text) = 0 Then
                    Return ""
                End If
                Return TxtUserName.EditValue
            Catch
                Return ""
            End Try
        End Get
        Set(ByVal value As String)
            TxtUserName.EditValue = SetProperty("UserName", value, UserName)
        End Set
    End Property
    Public Property MachineName() As String
        Get
            Try
                If Len(TxtMachineName.Text) = 0 Then
                    Return ""
                End If
                Return TxtMachineName.EditValue
            Catch
                Return ""
            End Try
        End Get
        Set(ByVal value As String)
            TxtMachineName.EditValue = SetProperty("MachineName", value, MachineName)
        End Set
    End Property
    Public Property ApplicationVersion() As String
        Get
            Try
                If Len(TxtApplicationVersion.Text) = 0 Then
                    Return ""
                End If
                Return TxtApplicationVersion.EditValue
            Catch
                Return ""
            End Try
        End Get
        Set(ByVal value As String)
            TxtApplicationVersion.EditValue = SetProperty("ApplicationVersion", value, ApplicationVersion)
        End Set
    End Property
    Public Property ExceptionType() As String
        Get
            Try
                If Len(TxtExceptionType.Text) = 0 Then
                    Return ""
                End If
                Return TxtExceptionType.EditValue
            Catch
                Return ""
            End Try
        End Get
        Set(ByVal value As String)
            TxtExceptionType.EditValue = SetProperty("ExceptionType", value, ExceptionType)
        End Set
    End Property
    Public Property ErrorMessage() As String
        Get
            Try
                ' There is no empty-text check here, so an empty editor returns EditValue
                ' converted to String, which can be Nothing rather than "".
                Return MEdtErrorMessage.EditValue
            Catch
                Return ""
            End Try
        End Get
        Set(ByVal value As String)
            MEdtErrorMessage.EditValue = SetProperty("ErrorMessage", value, ErrorMessage)
        End Set
    End Property
    Public Property StackTraceText() As String
        Get
            Try
                If Len(MEdtStackTraceText.Text) = 0 Then
                    Return ""
                End If
                Return MEdtStackTraceText.EditValue
            Catch
                Return ""
            End Try
        End Get
        Set(ByVal value As String)
            MEdtStackTraceText.EditValue = SetProperty("StackTraceText", value, StackTraceText)
        End Set
    End Property
    Public Property Submitted() As Boolean
        Get
            Return ChkSubmitted.Checked
        End Get
        Set(ByVal value As Boolean)
            ChkSubmitted.Checked = SetProperty("Submitted", value, Submitted)
        End Set
    End Property
#End Region
    ''' <summary>
    ''' Has no control. SetUIData copies it from the model and GetUIData writes it back, so the save
    ''' carries the value read when the record loaded.
    ''' </summary>
    Private mwConcurTimeStamp As Byte()
    Public Property ConcurTimeStamp() As Byte()
        Get
            Return mwConcurTimeStamp
        End Get
        Set(ByVal value As Byte())
            mwConcurTimeStamp = value
        End Set
    End Property
    Private mOldKeyValue As Object
    ''' <summary>
    ''' For a record that is not new, SaveRecord passes this key to OpenRecord before overlaying the
    ''' UI values.
    ''' </summary>
    Public Property OldId() As Object
        Get
            Return mOldKeyValue
        End Get
        Set(ByVal value As Object)
            mOldKeyValue = value
        End Set
    End Property
    Private mListSource As IFormListHelper
#End Region
#Region " Private Form Interface - Events "

    Private Sub ErrorLogEdit_SaveButtonClicked(ByRef cancel As Boolean) Handles Me.SaveButtonClicked
        Try
            ' A failed save leaves the form open with the user's edits, and the form closes only
            ' after a successful save when SaveClosesForm is set.
            If Not SaveRecord() Then
                Exit Sub
            End If
            If SaveClosesForm Then
                Close()
            End If
        Catch ex As Exception
            mSysArgs.ShowErr(System.Reflection.MethodBase.GetCurrentMethod().Name, ex)
        End Try
    End Sub

    Private Sub ErrorLogEdit_CancelButtonClicked(ByRef cancel As Boolean) Handles Me.CancelButtonClicked
        Try
            Close()
        Catch ex As Exception
            mSysArgs.ShowErr(System.Reflection.MethodBase.GetCurrentMethod().Name, ex)
        End Try
    End Sub

    Private Sub ErrorLogEdit_DoOpenRecord(ByVal id As Object, ByRef cancel As Boolean) Handles Me.DoOpenRecord
        ' The Object id is converted implicitly to the Integer parameter of OpenRecord, and a
        ' failed open sets cancel.
        cancel = Not OpenRecord(id)
    End Sub

    Private Sub ErrorLogEdit_DoSaveRecord(ByRef cancel As Boolean) Handles Me.DoSaveRecord
        Try
            cancel = Not SaveRecord()
        Catch ex As Exception
            ' An exception counts as a failed save, so the caller is told to cancel as well as
            ' being shown the error.
            cancel = True
            mSysArgs.ShowErr(System.Reflection.MethodBase.GetCurrentMethod().Name, ex)
        End Try
    End Sub

    Private Sub ErrorLogEdit_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            ' If the icon cannot be built, the error is swallowed and the form keeps its existing
            ' icon.
            Icon = ObjectImageManager.IconFromBitmap(CType(ObjectImageManager.LoadObjectImage(GetType(Torvovia.Core.ErrorLog).Name), Bitmap))
        Catch
        End Try
    End Sub

    Private Sub ErrorLogEdit_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Try
            FirstFocusSet(True)
        Catch
        End Try
    End Sub

    Private Sub ErrorLogEdit_IdChanged(ByVal value As Object) Handles Me.IdChanged
        Try
            BaseTabsRefresh()
        Catch ex As Exception
            mSysArgs.ShowErr(Name & "." & MethodBase.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    Private Sub ErrorLogEdit_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            ' If there telling us they can't move on then don't let 
            ' them close until they can move on.
            If Not CanIMoveOn() Then
                ' This return will cause the focus to go to the 
                ' first control that lost focus when it attempted
                ' to move on.
                FormClosingCancel = True
                e.Cancel = True
                Return
            End If

            e.Cancel = False

            ' Reached only when the form may close.
            BaseTabsClose()
        Catch ex As Exception
            mSysArgs.ShowErr(Name & "." & MethodBase.GetCurrentMethod.Name, ex)
        End Try

    End Sub

#Region " Constructors "
    Public Sub New()
        ' Every constructor ends in NewCommon, and the parameterless one uses the shared
        ' SysArgsCommon.
        MyClass.New(Torvovia.Core.BaseBusinessClass.SysArgsCommon, Nothing)
    End Sub
    Public Sub New(sysArgs As Interfaces.ISystemArguments)
        MyClass.New(sysArgs, Nothing)
    End Sub
    Public Sub New(sysArgs As Interfaces.ISystemArguments, listSource As Torvovia.WinUI.IFormListHelper)
        MyBase.New()
        InitializeComponent()
        NewCommon(sysArgs, listSource)
    End Sub
    Public Sub New(businessObject As Torvovia.Core.ErrorLog)
        MyClass.New(businessObject, Nothing)
    End Sub
    Public Sub New(businessObject As Torvovia.Core.ErrorLog, listSource As Torvovia.WinUI.IFormListHelper)
        MyBase.New()
        InitializeComponent()
        ' The check runs after InitializeComponent. Only the object's SysArgs is passed on, and
        ' NewCommon creates the form's own data object.
        If businessObject Is Nothing Then
            Throw New ArgumentNullException("businessObject", "businessObject is null.")
        End If
        NewCommon(businessObject.SysArgs, listSource)
    End Sub
    ''' <summary>
    ''' The order matters here. mSysArgs must be set before the ErrorLog object is built from it,
    ''' and the controls are bound only once a data object exists. Assigning objObjectEvents
    ''' attaches the Handles objObjectEvents handlers further down.
    ''' </summary>
    Private Sub NewCommon(sysArgs As Interfaces.ISystemArguments, listSource As Torvovia.WinUI.IFormListHelper)

        If sysArgs Is Nothing Then
            Throw New ArgumentNullException("sysArgs", "sysArgs is null.")
        End If
        mSysArgs = sysArgs
        objObjectEvents = sysArgs.ObjectEvents

        FormBorderStyle = FormBorderStyle.Sizable

        If BusinessObject Is Nothing Then
            BusinessObject = New Torvovia.Core.DapperBusinessObjects.ErrorLog(mSysArgs, Nothing)
        End If

        DataBoundControlsInit()

        Application.Forms.Add(Me)
    End Sub
    Private Sub ErrorLogEdit_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        ' Setting the event source to Nothing detaches the object-event handlers, so a closed form
        ' no longer reacts to deletes or key changes.
        objObjectEvents = Nothing
        mListSource = Nothing
        mSysArgs = Nothing

        Application.Forms.Remove(Me)
    End Sub
#End Region

#End Region
#Region " Public Form Interface - Methods "

    Public Sub OpenForm(ByVal id As Integer)
        OpenForm(id, New List(Of DefaultValue))
    End Sub
    Public Sub OpenForm(ByVal id As Integer, ByVal defaultValues As List(Of DefaultValue))
        ' Set before OpenRecord, because OpenRecord applies them when id 0 opens a new record.
        Me.DefaultValues = defaultValues
        If Not OpenRecord(id) Then
            Close()
            ' FormClosed never fires for a form that was not shown, so its release runs here.
            ErrorLogEdit_FormClosed(Me, New FormClosedEventArgs(CloseReason.None))
            ' After a failed open, the form is closed, released and disposed without ever being
            ' shown.
            Dispose()
            Return
        End If
        BaseTabsRefresh()
        Show()
    End Sub
    Public Sub AddNew()
        ' Returns quietly when CanIMoveOn refuses, or when the new record cannot be prepared.
        If Not CanIMoveOn() Then Return
        If Not OpenRecord(0) Then Return
        DirtyReset()
        FirstFocusSet(True)
    End Sub

    ''' <summary>
    ''' A value of 0 means a new record and any other value loads that key. A failed load sets
    ''' NoRecord, shows the error and returns False before any control is touched.
    ''' </summary>
    Public Function OpenRecord(ByVal value As Integer) As Boolean
        If BusinessObject Is Nothing Then Throw New NullReferenceException("DataObject is not set, call Init first!")

        If value = 0 Then
            BusinessObject.AddNew()
            BaseEditRecordState = BaseForms.BaseDapperEditForm.BaseEditRecordStateIndex.NewRecord
        Else
            Dim Result = BusinessObject.OpenRecord(value)
            If Result.Result = Interfaces.IMethodResult.MethodResultStatus.Success Then
                BaseEditRecordState = BaseForms.BaseDapperEditForm.BaseEditRecordStateIndex.ExistingRecord
            Else
                BaseEditRecordState = BaseForms.BaseDapperEditForm.BaseEditRecordStateIndex.NoRecord
                mSysArgs.ShowErr(Me, Result)
                Return False
            End If
        End If


        ' LoadListControls must run before SetUIData, because it resets AppUserId to 0. In the
        ' reverse order the loaded user would be wiped from the combo.
        LoadListControls()
        SetUIData()
        If BaseEditRecordState = BaseForms.BaseDapperEditForm.BaseEditRecordStateIndex.NewRecord Then
            ' Defaults are applied after SetUIData, so for new records they overlay the model
            ' values.
            ApplyDefaultValues(Me)
        End If

        ' The dirty flag is reset after loading and defaults, so those values do not count as user
        ' edits. UIHasErrors then shows the validation markers for the fresh record.
        DirtyReset()
        UIHasErrors()
        Return True
    End Function
    Public Overrides Function SaveRecord() As Boolean
        ' FormIsValid copies the UI into the model and validates, and any failure stops the save
        ' before the store is touched.
        Dim Result = FormIsValid()
        If Not Result.Result = Interfaces.IMethodResult.MethodResultStatus.Success Then
            mSysArgs.ShowErr(Me, Result)
            Return False
        End If

        With BusinessObject

            Dim bNew = .IsNew

            If Not .IsNew Then
                ' Reloading by OldId refreshes the model from the store first. GetUIData then
                ' overlays only the fields this form edits.
                Result = .OpenRecord(OldId)
                If Not Result.Result = Interfaces.IMethodResult.MethodResultStatus.Success Then
                    mSysArgs.ShowErr(Me, Result)
                    Return False
                End If
            End If

            GetUIData()

            ' A clean form writes nothing yet still returns True.
            If IsDirty Then
                Result = .SaveRecord()
                Select Case Result.Result
                    Case Interfaces.IMethodResult.MethodResultStatus.ValidationFailed
                        mSysArgs.ShowErr(Me, Result)
                        Return False
                    ' On OK the user gets the record in a new form. Either way the save fails and
                    ' the method returns False.
                    Case Interfaces.IMethodResult.MethodResultStatus.ReOpenRequired
                        Dim ans = MessageBoxShow(Result.ErrorMessage & vbNewLine & _
                            "Re-open this record now?", Text, MessageBoxButtons.OKCancel, MessageBoxIcon.Question)
                        If ans = DialogResult.OK Then
                            Dim er As New ErrorLogEdit(mSysArgs)
                            ' The Id object is converted implicitly to the Integer parameter of
                            ' OpenForm, which loads the stored record in a separate window.
                            er.OpenForm(Id)
                            er.Text = "Re-opened: " & er.Text
                        End If
                        Return False
                    ' Success falls through to the state change below, and every other status
                    ' shows the error and returns False.
                    Case Interfaces.IMethodResult.MethodResultStatus.Success
                    Case Else
                        mSysArgs.ShowErr(Me, Result)
                        Return False
                End Select
                SavingParentRecord = True
                ' The record state switches to ExistingRecord only after a successful save, with
                ' SavingParentRecord set around the change.
                BaseEditRecordState = BaseForms.BaseDapperEditForm.BaseEditRecordStateIndex.ExistingRecord
                SavingParentRecord = False
            End If

            If ShowBaseTabControl Then

            End If

            DirtyReset()

            Return True
        End With
    End Function

#End Region
#Region " Public ?Form? Interface - Methods "

    Private mbFirstFocusSet As Boolean
    ''' <summary>
    ''' Without override, focus is set only the first time. With override set, the focus moves to
    ''' the error time editor again. Focus errors are ignored.
    ''' </summary>
    Public Sub FirstFocusSet(ByVal [override] As Boolean)
        Try
            If mbFirstFocusSet And Not [override] Then Return
            mbFirstFocusSet = True
            DtpErrorTime.Focus()
        Catch
        End Try
    End Sub

#End Region
#Region " Public Methods "

    ''' <summary>
    ''' GetUIData runs before ValidateRecord, so validation sees the current control values and the
    ''' model is updated on each call. Errors are cleared first, so only the latest results are
    ''' marked.
    ''' </summary>
    Public Function UIHasErrors() As Interfaces.IMethodResult
        ErrorsClear()

        If BusinessObject Is Nothing Then
            Return New Core.MethodResult(Interfaces.IMethodResult.MethodResultStatus.Exception, _
                "Business Object not set.")
        End If

        GetUIData()

        Dim entityResults = BusinessObject.ValidateRecord()
        AddErrorsToUI(entityResults)

        If entityResults.Count > 0 Then
            ' Any entity result makes this a non-success, and FormIsValid relies on that to block
            ' a save.
            Return New Core.MethodResult(entityResults)
        End If

        Return New Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Success)
    End Function

    ''' <summary>
    ''' Each control is paired with the name of the form property that reads and writes it, so a
    ''' renamed property needs its string changed here too.
    ''' </summary>
    Private Sub DataBoundControlsInit()
        AddDataBoundControl(DtpErrorTime, "ErrorTime")
        AddDataBoundControl(CmbAppUserId, "AppUserId")
        AddDataBoundControl(TxtUserName, "UserName")
        AddDataBoundControl(TxtMachineName, "MachineName")
        AddDataBoundControl(TxtApplicationVersion, "ApplicationVersion")
        AddDataBoundControl(TxtExceptionType, "ExceptionType")
        AddDataBoundControl(MEdtErrorMessage, "ErrorMessage")
        AddDataBoundControl(MEdtStackTraceText, "StackTraceText")
        AddDataBoundControl(ChkSubmitted, "Submitted")
    End Sub
#End Region
#Region " Form Control Events "

    Private Sub DtpErrorTime_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles DtpErrorTime.Popup
        UIHelper.DateEditPopUpConvertNullDateToNow(sender, e)
    End Sub
    Private Sub DtpErrorTime_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles DtpErrorTime.Validated
        ' Every field's Validated event re-runs UIHasErrors. Leaving any editor therefore pushes
        ' all the UI values into the model and refreshes the error markers.
        UIHasErrors()
    End Sub
    Private Sub CmbAppUserId_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbAppUserId.Validated
        UIHasErrors()
    End Sub
    Private Sub TxtUserName_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtUserName.Validated
        UIHasErrors()
    End Sub
    Private Sub TxtMachineName_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMachineName.Validated
        UIHasErrors()
    End Sub
    Private Sub TxtApplicationVersion_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtApplicationVersion.Validated
        UIHasErrors()
    End Sub
    Private Sub TxtExceptionType_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtExceptionType.Validated
        UIHasErrors()
    End Sub
    Private Sub MEdtErrorMessage_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MEdtErrorMessage.Validated
        UIHasErrors()
    End Sub
    Private Sub MEdtStackTraceText_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MEdtStackTraceText.Validated
        UIHasErrors()
    End Sub
    Private Sub ChkSubmitted_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkSubmitted.Validated
        UIHasErrors()
    End Sub

    Private Sub XtraTabCtrlBase_SelectedPageChanged(ByVal sender As Object, ByVal e As DevExpress.XtraTab.TabPageChangedEventArgs) Handles XtraTabCtrlBase.SelectedPageChanged
        Try
            ' A tab switch and an Id change both go through BaseTabsRefresh, which reads the
            ' selected page name only when ShowBaseTabControl is True.
            BaseTabsRefresh()
        Catch ex As Exception
            mSysArgs.ShowErr(Name & "." & MethodBase.GetCurrentMethod.Name, ex)
        End Try
    End Sub
    Private Sub BaseTabsRefresh()
        If ShowBaseTabControl Then
            Select Case XtraTabCtrlBase.SelectedTabPage.Name
            End Select
        End If
    End Sub
    Private Sub BaseTabsClose()
    End Sub

#End Region
#Region " Private Form ObjectEvents Interface "

    Private Sub objObjectEvents_evtObjectChanged(ByVal ObjectType As String, ByVal Action As Interfaces.IObjectEvents.zalbeRexAction, ByVal Values As Object) Handles objObjectEvents.evtObjectChanged
        Try
            ' Only ErrorLog events are handled, and only a delete or a key reassignment closes the
            ' form.
            Select Case ObjectType
                Case "ErrorLog"
                    Select Case Action
                        Case Torvovia.Interfaces.IObjectEvents.zalbeRexAction.eDelete
                            If TypeOf Values Is IList Then
                                ' A list payload is cast to List(Of Integer) and checked item by
                                ' item. For example, with key 12 and payload {3, 12}, the form
                                ' closes at the second item. A single payload goes through CInt
                                ' first, so the key must be a boxed Integer to match.
                                For Each nTmp In CType(Values, List(Of Integer))
                                    If mKeyValue.Equals(nTmp) Then
                                        Close()
                                        Exit Sub
                                    End If
                                Next
                            Else
                                Dim nTmp = CInt(Values)
                                If mKeyValue.Equals(nTmp) Then
                                    Close()
                                End If
                            End If
                        Case Torvovia.Interfaces.IObjectEvents.zalbeRexAction.eReassignPK
                            ' Any key reassignment of an ErrorLog closes the form, whichever
                            ' record it concerns.
                            Close()
                    End Select
            End Select
        Catch ex As Exception
            ' An exception here, such as a list payload of another type, is shown rather than
            ' thrown.
            mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & MethodBase.GetCurrentMethod.Name, ex)
        End Try
    End Sub
    Private Sub objObjectEvents_evtSendMessage(ByVal MessageId As Long, ByVal Message As Object) Handles objObjectEvents.evtSendMessage

    End Sub

#End Region
#Region " Private Methods "

    Private Sub FirstFocusSet()
        FirstFocusSet(False)
    End Sub

    ''' <summary>
    ''' Used by SaveRecord. A missing business object becomes an Exception result and is not thrown.
    ''' </summary>
    Private Function FormIsValid() As Interfaces.IMethodResult
        If BusinessObject Is Nothing Then
            Return New Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Exception, _
                "Business Object not set.")
        End If

        Return UIHasErrors()
    End Function

    ''' <summary>
    ''' Each value is read through the form property, so reading AppUserId here can also write 0
    ''' into an empty combo.
    ''' </summary>
    Private Sub GetUIData()
        With BusinessObject.Model

            .ErrorTime = ErrorTime
            .AppUserId = AppUserId
            .UserName = UserName
            .MachineName = MachineName
            .ApplicationVersion = ApplicationVersion
            .ExceptionType = ExceptionType
            .ErrorMessage = ErrorMessage
            .StackTraceText = StackTraceText
            .Submitted = Submitted

            ' Returns the load-time value to the model, whatever the reload by OldId put there.
            .ConcurTimeStamp = ConcurTimeStamp

        End With
    End Sub
    ''' <summary>
    ''' Each assignment passes through its property setter and so through SetProperty, in the same
    ''' field order as GetUIData.
    ''' </summary>
    Private Sub SetUIData()
        With BusinessObject.Model

            ErrorTime = .ErrorTime
            AppUserId = .AppUserId
            UserName = .UserName
            MachineName = .MachineName
            ApplicationVersion = .ApplicationVersion
            ExceptionType = .ExceptionType
            ErrorMessage = .ErrorMessage
            StackTraceText = .StackTraceText
            Submitted = .Submitted

            ConcurTimeStamp = .ConcurTimeStamp

        End With
    End Sub

    Public Sub LoadListControls()
        ControlLoadsModule.CmbAppUserIdLoad(mSysArgs, CmbAppUserId, Interfaces.Constants.addItemIndex.eFirstBestReal)
        ' The combo is left on 0 after loading, and SetUIData or ApplyDefaultValues then sets the
        ' real user.
        AppUserId = 0
    End Sub
#End Region

End Class
