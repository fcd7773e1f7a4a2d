' Edits a single Core.AuditAction record through one name text box. The constructors check the
' system arguments, take or create the business object, bind the control and add the form to
' Application.Forms, and FormClosed reverses these steps. OpenRecord loads either a blank record
' (id 0) or a stored one into the UI through SetUIData. SaveRecord validates, reopens the stored
' record by OldId, copies the UI back with GetUIData and saves only when the business object
' reports changes. Object events from the shared system arguments close the form when its record
' goes away, and a nonzero MessageID is broadcast after each successful save.
Imports Torvovia.Interfaces

Partial Public Class AuditActionEdit
    Inherits BaseForms.BaseEditForm

    Private mListSource As IFormListHelper
    Private mbFirstFocusSet As Boolean
    ''' <summary>
    ''' Holds the current record key; the Id property raises IdChanged through it, and the
    ''' object-event handler compares deleted ids against it.
    ''' </summary>
    Private mKeyValue As Object
    ''' <summary>
    ''' The key the record was opened or last saved under; SaveRecord reopens this id before copying
    ''' UI values back.
    ''' </summary>
    Private mOldKeyValue As Object
    Private mnMessageID As Integer 'zero means don't send a message

    ''' <summary>
    ''' AddNew does nothing unless CanIMoveOn lets the current record be left.
    ''' </summary>
    Private Sub AuditActionEdit_AddButtonClicked(ByRef cancel As Boolean) Handles Me.AddButtonClicked
        AddNew()
    End Sub

    ''' <summary>
    ''' The form closes only after a successful save with SaveClosesForm set. A failed save has
    ''' already shown its error, so the form stays open for correction.
    ''' </summary>
    Private Sub AuditActionEdit_SaveButtonClicked(ByRef cancel As Boolean) Handles Me.SaveButtonClicked
        Try
            If SaveRecord() Then
                If SaveClosesForm Then
                    Close()
                End If
            End If
        Catch ex As System.Exception
            mSysArgs.ShowErr(System.Reflection.MethodBase.GetCurrentMethod().Name, ex)
        End Try
    End Sub

    Private Sub AuditActionEdit_CancelButtonClicked(ByRef cancel As Boolean) Handles Me.CancelButtonClicked
        Try
            Close()
        Catch ex As System.Exception
            mSysArgs.ShowErr(System.Reflection.MethodBase.GetCurrentMethod().Name, ex)
        End Try
    End Sub

    ''' <summary>
    ''' cancel is the inverse of OpenRecord's success, so the base form can abort the navigation
    ''' when loading fails.
    ''' </summary>
    Private Sub AuditActionEdit_DoOpenRecord(ByVal recordId As Object, ByRef cancel As Boolean) Handles Me.DoOpenRecord
        cancel = Not OpenRecord(recordId)
    End Sub

    ''' <summary>
    ''' An exception counts as a failed save, so cancel is forced True and the caller does not
    ''' continue.
    ''' </summary>
    Private Sub AuditActionEdit_DoSaveRecord(ByRef cancel As Boolean) Handles Me.DoSaveRecord
        Try
            cancel = Not SaveRecord()
        Catch ex As System.Exception
            cancel = True
            mSysArgs.ShowErr(System.Reflection.MethodBase.GetCurrentMethod().Name, ex)
        End Try
    End Sub

    Private Sub AuditActionEdit_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            ' Any failure loading the icon is swallowed and the form keeps its default icon.
            Me.Icon = ObjectImageManager.IconFromBitmap(DirectCast(ObjectImageManager.LoadObjectImage(GetType(Core.AuditAction).Name), Drawing.Bitmap))
        Catch
        End Try
    End Sub

    Private Sub AuditActionEdit_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Try
            ' Passing True forces focus to the name box even if first focus was already set.
            FirstFocusSet(True)
        Catch
        End Try
    End Sub

    Private Sub AuditActionEdit_IdChanged(value As Object) Handles Me.IdChanged
        Try
            BaseTabsRefresh()
        Catch ex As System.Exception
            mSysArgs.ShowErr(Name & "." & System.Reflection.MethodBase.GetCurrentMethod().Name, ex)
        End Try
    End Sub

    ''' <summary>
    ''' On a veto both e.Cancel and FormClosingCancel are set, so the base form also sees that the
    ''' close was refused.
    ''' </summary>
    Private Sub AuditActionEdit_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            If Not CanIMoveOn() Then
                FormClosingCancel = True
                e.Cancel = True
                Exit Sub
            End If
            e.Cancel = False

            BaseTabsClose()
        Catch ex As System.Exception
            mSysArgs.ShowErr(Name & "." & System.Reflection.MethodBase.GetCurrentMethod().Name, ex)
        End Try
    End Sub

    Public Sub New()
        ' The parameterless constructor falls back to the shared SysArgsCommon arguments.
        Me.New(Core.BaseBusinessClass.SysArgsCommon, Nothing)
    End Sub

    Public Sub New(sysArgs As ISystemArguments)
        Me.New(sysArgs, Nothing)
    End Sub

    Public Sub New(sysArgs As ISystemArguments, listSource As IFormListHelper)
        MyBase.New()

        InitializeComponent()

        NewCommon(sysArgs, listSource)
    End Sub

    Public Sub New(businessObj As Core.AuditAction)
        Me.New(businessObj, Nothing)
    End Sub

    Public Sub New(businessObj As Core.AuditAction, listSource As IFormListHelper)
        MyBase.New()

        InitializeComponent()

        ' The null check runs after InitializeComponent, so a Nothing argument throws only after
        ' the controls have been built.
        If businessObj Is Nothing Then
            Throw New ArgumentNullException("businessObject", "businessObject is null.")
        End If
        ' DataObject is set before NewCommon, so NewCommon keeps this object instead of creating a
        ' fresh AuditAction.
        DataObject = businessObj
        NewCommon(businessObj.SysArgs, listSource)
    End Sub

    Private Sub NewCommon(sysArgs As ISystemArguments, listSource As IFormListHelper)
        If sysArgs Is Nothing Then
            Throw New ArgumentNullException("sysArgs", "sysArgs is null.")
        End If
        mSysArgs = sysArgs
        ' Assigning objObjectEvents connects the evtObjectChanged and evtSendMessage handlers
        ' below.
        Me.objObjectEvents = sysArgs.ObjectEvents

        If DataObject Is Nothing Then DataObject = New Core.AuditAction(sysArgs)

        ' With the tab control hidden, BaseTabsRefresh skips its body.
        ShowBaseTabControl = False
        DataBoundControlsInit()

        ' Paired with the Remove in FormClosed.
        Application.Forms.Add(Me)
    End Sub

    Private Sub AuditActionEdit_FormClosed(sender As Object, e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Clearing objObjectEvents detaches the event handlers, so a closed form stops reacting to
        ' object changes.
        objObjectEvents = Nothing
        mListSource = Nothing
        mSysArgs = Nothing

        Application.Forms.Remove(Me)
    End Sub

    Public Event IdChanged(value As Object)
    <System.ComponentModel.Browsable(False)> Public Property BusinessObject As Core.AuditAction
        Get
            ' Returns Nothing when DataObject holds another type; IsNew checks for that case
            ' before using it.
            If TypeOf DataObject Is Core.AuditAction Then
                Return DataObject
            Else
                Return Nothing
            End If
        End Get
        Set(value As Core.AuditAction)
            DataObject = value
        End Set
    End Property

    <System.ComponentModel.Browsable(False)> Public Property MessageID() As Integer
        Get
            Return mnMessageID
        End Get
        Set(value As Integer)
            mnMessageID = value
        End Set
    End Property

    Public Overrides Property Id As Object
        Get
            Return mKeyValue
        End Get
        Set(value As Object)
            ' The shared Equals compares boxed values, so setting the same key twice raises
            ' IdChanged only once. For example, going from 0 to 5 raises IdChanged(5), which runs
            ' BaseTabsRefresh.
            Dim Changed As Boolean = Not Equals(mKeyValue, value)
            mKeyValue = value
            If Changed Then
                RaiseEvent IdChanged(value)
            End If
        End Set
    End Property

    Public Property AuditActionName As String
        Get
            ' A failed conversion of EditValue to String returns an empty string.
            Try
                Return TxtAuditActionName.EditValue
            Catch
                Return ""
            End Try
        End Get
        Set(value As String)
            ' Nothing and empty both store "", so this setter never puts Nothing into the control.
            If String.IsNullOrEmpty(value) Then
                TxtAuditActionName.EditValue = ""
            Else
                TxtAuditActionName.EditValue = value
            End If
        End Set
    End Property

    Private mdteCreatedDateTime As Date
    Public Property CreatedDateTime() As Date
        Get
            Return mdteCreatedDateTime
        End Get
        Set(value As Date)
            mdteCreatedDateTime = value
        End Set
    End Property

    ''' <summary>
    ''' Not edited by the user; it is copied from the business object on load and handed back to it
    ''' in GetUIData.
    ''' </summary>
    Private mwConcurTimeStamp() As Byte
    Public Property ConcurTimeStamp() As Byte()
        Get
            Return mwConcurTimeStamp
        End Get
        Set(value() As Byte)
            mwConcurTimeStamp = value
        End Set
    End Property

    Private mdteDeletedDate As Date
    Public Property DeletedDate() As Date
        Get
            Return mdteDeletedDate
        End Get
        Set(value As Date)
            mdteDeletedDate = value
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

    Public Sub LoadListControls()
    End Sub

    Public Sub OpenForm(recordId As Integer)
        OpenForm(recordId, New List(Of DefaultValue))
    End Sub

    ''' <summary>
    ''' When loading fails, the FormClosed handler is called directly to remove the form from
    ''' Application.Forms and clear its references, and the form is disposed without being shown.
    ''' </summary>
    Public Sub OpenForm(recordId As Integer, defaultValueList As List(Of DefaultValue))
        ' Defaults are stored first so that ApplyDefaultValues can use them when OpenRecord loads
        ' a new record.
        DefaultValues = defaultValueList
        If Not OpenRecord(recordId) Then
            Close()
            AuditActionEdit_FormClosed(Me, New FormClosedEventArgs(CloseReason.None))
            Dispose()
            Exit Sub
        End If
        BaseTabsRefresh()

        Show()
    End Sub

    Public Sub AddNew()
        If CanIMoveOn Then
            If OpenRecord(0) Then
                DirtyReset()
                FirstFocusSet(True)
            End If
        End If
    End Sub

    Public Function OpenRecord(value As Integer) As Boolean
        If DataObject Is Nothing Then Throw New NullReferenceException("DataObject is not set, call Init first!")

        If value = 0 Then 'user clicked new
            DataObject.AddNew()
            BaseEditRecordState = BaseForms.BaseEditForm.BaseEditRecordStateIndex.NewRecord
        Else 'user clicked recordnavigator or got a recordNavigatorfilter
            ' On failure the state becomes NoRecord and the UI is left untouched.
            Dim res As IMethodResult = BusinessObject.OpenRecord(value)
            If res.Result = IMethodResult.MethodResultStatus.Success Then
                BaseEditRecordState = BaseForms.BaseEditForm.BaseEditRecordStateIndex.ExistingRecord
            Else
                BaseEditRecordState = BaseForms.BaseEditForm.BaseEditRecordStateIndex.NoRecord
                mSysArgs.ShowErr(Me, res)
                Return False
            End If
        End If

        CreatedDateTime = BusinessObject.CreatedDateTime

        LoadListControls()
        SetUIData()
        ' Defaults are applied after SetUIData, so for new records they overwrite the blank values
        ' loaded from the fresh object.
        If BaseEditRecordState = BaseForms.BaseEditForm.BaseEditRecordStateIndex.NewRecord Then MyBase.ApplyDefaultValues(Me)
        ' Id is set after the data is loaded, so IdChanged listeners see the loaded record.
        ' Opening record 12 sets Id and OldId to 12, and a new record sets both to 0.
        Id = value
        OldId = value
        ' Loading fires EditValueChanged, which marks the form dirty. DirtyReset clears that, and
        ' UIHasErrors then shows validation marks, with its result ignored.
        DirtyReset()
        UIHasErrors()
        Return True
    End Function

    Public Overrides Function IsNew() As Boolean
        If BusinessObject Is Nothing Then Return False
        Return BusinessObject.IsNew
    End Function

    Public Overrides Function SaveRecord() As Boolean
        Dim res As IMethodResult
        ' Validation also copies the UI into the business object, and a failure stops before any
        ' reload.
        res = FormIsValid()
        If Not res.Result = IMethodResult.MethodResultStatus.Success Then
            mSysArgs.ShowErr(Me, res)
            Return False
        End If

        With BusinessObject
            If Not .IsNew Then 'see if there are changes to save
                'reload the record/lock it
                res = .OpenRecord(OldId)
                If Not res.Result = IMethodResult.MethodResultStatus.Success Then
                    mSysArgs.ShowErr(Me, res)
                    Return False
                End If
            End If

            ' GetUIData runs after the reload, so the user's values overwrite the freshly read
            ' ones. The timestamp the form loaded with, not the reopened one, goes to the save.
            GetUIData()

            ' With no changes nothing is saved, but the form is still reset to clean, the message
            ' is still sent and the method returns True.
            If .HasChanges Then 'saving function
                res = .SaveRecord() 'always make an attempt to save

                Select Case res.Result
                    Case IMethodResult.MethodResultStatus.BrokenBusinessValidation
                        mSysArgs.ShowErr(Me, res)
                        Return False
                    Case IMethodResult.MethodResultStatus.ConcurrencyProblem
                        ' After OK, a second form opens on the same Id and this method returns
                        ' False, so the caller gets False.
                        Select Case MessageBoxShow(res.ErrorMessage + ControlChars.NewLine + "Re-open this record now?", Text, MessageBoxButtons.OKCancel, MessageBoxIcon.Question)
                            Case DialogResult.OK
                                Dim frm As New AuditActionEdit(mSysArgs)
                                frm.OpenForm(Id)
                                frm.Text = "Re-opened: " + frm.Text
                                frm = Nothing
                        End Select
                        Return False
                    ' Success falls through to the bookkeeping below.
                    Case IMethodResult.MethodResultStatus.Success
                    Case Else
                        mSysArgs.ShowErr(Me, res)
                        Return False
                End Select

                ' SavingParentRecord is True only while Id changes, which may raise IdChanged.
                SavingParentRecord = True
                Id = .ID
                ' For a new record Id changes from 0 to the assigned ID and raises IdChanged.
                ' OldId follows, so the next save reopens the saved row.
                OldId = CInt(Id)
                ConcurTimeStamp = .ConcurTimeStamp
                BaseEditRecordState = BaseForms.BaseEditForm.BaseEditRecordStateIndex.ExistingRecord
                SavingParentRecord = False
            End If

            If ShowBaseTabControl Then
            End If
            DirtyReset()
        End With
        ' The Integer is converted to Boolean, so any nonzero ID, negative ones included, sends
        ' the message with the key as text.
        If mnMessageID Then
            If BusinessObject.SysArgs.ObjectEvents IsNot Nothing Then
                BusinessObject.SysArgs.ObjectEvents.SendMessage(mnMessageID, Id.ToString)
            End If
        End If
        Return True
    End Function

    Public Sub FirstFocusSet(override As Boolean)
        Try
            ' Runs the first time, or whenever override is True.
            If Not mbFirstFocusSet Or override Then
                mbFirstFocusSet = True
                TxtAuditActionName.Focus()
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Each call clears the old error marks and pushes the UI into the business object before
    ''' validating. The Validated handler therefore also updates the business object.
    ''' </summary>
    Public Function UIHasErrors() As IMethodResult
        ErrorsClear()

        If BusinessObject Is Nothing Then Return New Core.MethodResult(IMethodResult.MethodResultStatus.FailedNoBusinessObjectSet, "Business Object not set.")
        GetUIData()

        Dim Results As List(Of IValidateRecordResult) = BusinessObject.ValidateRecord
        AddErrorsToUI(Results)

        ' Any validation result counts as failure; only an empty list returns Success.
        If Results.Count > 0 Then Return New Core.MethodResult(Results)

        Return New Core.MethodResult(IMethodResult.MethodResultStatus.Success)
    End Function

    Private Sub DataBoundControlsInit()
        ' Registers the name box under the AuditActionName property for the base form's
        ' bound-control handling.
        AddDataBoundControl(TxtAuditActionName, "AuditActionName")
    End Sub

    Private Sub TxtAuditActionName_EditValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtAuditActionName.EditValueChanged
        Try
            ' Every edit marks the form dirty, including edits made during SetUIData.
            DirtyChanged()
        Catch ex As System.Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub TxtAuditActionName_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtAuditActionName.Validated
        ' Leaving the name box re-runs validation so error marks update immediately.
        UIHasErrors()
    End Sub

    Private Sub XtraTabCtrlBase_SelectedPageChanged(sender As Object, e As DevExpress.XtraTab.TabPageChangedEventArgs) Handles XtraTabCtrlBase.SelectedPageChanged
        Try
            BaseTabsRefresh()
        Catch ex As System.Exception
            mSysArgs.ShowErr(Name & "." & System.Reflection.MethodBase.GetCurrentMethod().Name, ex)
        End Try
    End Sub

    Private Sub BaseTabsRefresh()
        If ShowBaseTabControl Then
            Dim pageName As String = XtraTabCtrlBase.SelectedTabPage.Name

        End If
    End Sub

    Private Sub BaseTabsClose()

    End Sub

    ''' <summary>
    ''' Only "AuditAction" notifications are handled; other object types are ignored.
    ''' </summary>
    Private Sub objObjectEvents_evtObjectChanged(ByVal ObjectType As String, ByVal Action As IObjectEvents.zalbeRexAction, ByVal Values As Object) Handles objObjectEvents.evtObjectChanged
        Try
            Select Case ObjectType
                Case "AuditAction"
                    Select Case Action
                        Case IObjectEvents.zalbeRexAction.Delete
                            ' A list of ids closes the form if any entry matches the current key;
                            ' a single value is converted to Integer and compared.
                            If TypeOf (Values) Is IList Then
                                For Each deletedId As Integer In CType(Values, List(Of Integer))
                                    ' mKeyValue holds a boxed Integer, so Equals matches by value
                                    ' against each deleted id.
                                    If mKeyValue.Equals(deletedId) Then
                                        Close()
                                        Exit Sub
                                    End If
                                Next
                            Else
                                Dim deletedId As Integer = Values
                                If mKeyValue.Equals(deletedId) Then
                                    Close()
                                    Exit Sub
                                End If
                            End If
                        ' RemoveAll closes the form whatever key it names.
                        Case IObjectEvents.zalbeRexAction.RemoveAll
                            Close()
                    End Select
            End Select
        Catch ex As System.Exception
            ' Errors are reported with the form's type name and this method's name.
            mSysArgs.ShowErr(Me, Me.GetType().Name & " ." & System.Reflection.MethodBase.GetCurrentMethod().Name, ex)
        End Try
    End Sub

    Private Sub objObjectEvents_evtSendMessage(ByVal MessageId As Long, ByVal Message As Object) Handles objObjectEvents.evtSendMessage
    End Sub

    Private Sub FirstFocusSet()
        ' The no-argument overload sets focus only if it has not been set before.
        FirstFocusSet(False)
    End Sub

    Private Function FormIsValid() As IMethodResult
        ' Without a business object, validation is skipped and a failure result is returned.
        If BusinessObject Is Nothing Then Return New Core.MethodResult(IMethodResult.MethodResultStatus.FailedNoBusinessObjectSet, "Business Object not set.")
        Return UIHasErrors()
    End Function

    ''' <summary>
    ''' Only the name, timestamp and deleted date go back to the business object; CreatedDateTime is
    ''' never written back.
    ''' </summary>
    Private Sub GetUIData()
        With BusinessObject
            .AuditActionName = AuditActionName
            .ConcurTimeStamp = ConcurTimeStamp
            .DeletedDate = DeletedDate
        End With
    End Sub

    ''' <summary>
    ''' Copies the business object's values into the form's properties; the name goes into the text
    ''' box.
    ''' </summary>
    Private Sub SetUIData()
        With BusinessObject
            AuditActionName = .AuditActionName
            CreatedDateTime = .CreatedDateTime
            ConcurTimeStamp = .ConcurTimeStamp
            DeletedDate = .DeletedDate
        End With
    End Sub
End Class
