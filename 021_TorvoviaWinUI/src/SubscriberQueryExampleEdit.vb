' Provides an edit form for a single SubscriberQueryExample record, built on BaseEditForm. The
' constructors check the system arguments, create an empty data object when none is set, register
' the two editors as bound controls and add the form to Application.Forms; FormClosed undoes that
' registration. OpenRecord either starts a new record (id 0) or loads a stored one, then copies
' business-object values into the editors through SetUIData and clears the dirty state. SaveRecord
' validates, reloads the stored record by OldId, copies editor values back through GetUIData,
' saves, and updates Id, OldId and ConcurTimeStamp. Object events for this type close the form
' when its record is deleted or a process is aborted.
Imports DevExpress.XtraEditors
Imports Torvovia.BaseClass
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports Torvovia.WinUI.BaseForms
Imports System.ComponentModel
Imports System.Reflection

Public Class SubscriberQueryExampleEdit
    Inherits BaseEditForm

    Private mListSource As IFormListHelper
    ''' <summary>
    ''' Set by the first FirstFocusSet call that moves focus; after that, calls with override False
    ''' do nothing.
    ''' </summary>
    Private mbFirstFocusSet As Boolean
    ''' <summary>
    ''' Backing value for Id: 0 while a new record is unsaved, the stored key otherwise, and
    ''' compared with deleted ids in evtObjectChanged.
    ''' </summary>
    Private mKeyValue As Object
    ''' <summary>
    ''' Key the record was opened or last saved under; SaveRecord reloads the stored record by this
    ''' value before writing edits.
    ''' </summary>
    Private mOldKeyValue As Object
    ''' <summary>
    ''' When non-zero, each successful SaveRecord sends this id with the record Id as text through
    ''' ObjectEvents.
    ''' </summary>
    Private mnMessageID As Integer

    ''' <summary>
    ''' Raised by the Id setter only when the new value differs from the old one.
    ''' </summary>
    Public Event IdChanged(value As Object)

    ''' <summary>
    ''' These hold record fields that have no editor; SetUIData fills all three, but GetUIData
    ''' writes back only DeletedDate and ConcurTimeStamp.
    ''' </summary>
    Private mdteDeletedDate As DateTime
    Private mdteCreatedDateTime As DateTime
    Private mwConcurTimeStamp() As Byte

    Private Sub SubscriberQueryExampleEdit_AddButtonClicked(ByRef cancel As Boolean) Handles Me.AddButtonClicked
        AddNew()
    End Sub

    ''' <summary>
    ''' The form closes only when the save returned True and SaveClosesForm is set; on failure
    ''' SaveRecord has already shown its message.
    ''' </summary>
    Private Sub SubscriberQueryExampleEdit_SaveButtonClicked(ByRef cancel As Boolean) Handles Me.SaveButtonClicked
        Try
            If SaveRecord() = False Then
                Exit Sub
            End If

            If SaveClosesForm Then
                Me.Close()
            End If
        Catch ex As Exception
            mSysArgs.ShowErr(MethodBase.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    Private Sub SubscriberQueryExampleEdit_CancelButtonClicked(ByRef cancel As Boolean) Handles Me.CancelButtonClicked
        Try
            Me.Close()
        Catch ex As Exception
            mSysArgs.ShowErr(MethodBase.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    ''' <summary>
    ''' A cancel of True tells the base form the record could not be opened.
    ''' </summary>
    Private Sub SubscriberQueryExampleEdit_DoOpenRecord(id As Object, ByRef cancel As Boolean) Handles Me.DoOpenRecord
        cancel = Not OpenRecord(CInt(id))
    End Sub

    ''' <summary>
    ''' If SaveRecord throws, the error is shown and cancel keeps the value it came in with.
    ''' </summary>
    Private Sub SubscriberQueryExampleEdit_DoSaveRecord(ByRef cancel As Boolean) Handles Me.DoSaveRecord
        Try
            cancel = Not SaveRecord()
        Catch ex As Exception
            mSysArgs.ShowErr(MethodBase.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    ''' <summary>
    ''' The icon comes from the image stored under the business type name; any failure is ignored,
    ''' so the form keeps its default icon.
    ''' </summary>
    Private Sub SubscriberQueryExampleEdit_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            Using bmp As Bitmap = CType(ObjectImageManager.LoadObjectImage(GetType(SubscriberQueryExample).Name), Bitmap)
                Me.Icon = ObjectImageManager.IconFromBitmap(bmp)
            End Using
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Passing True moves focus to the name editor even if FirstFocusSet ran earlier.
    ''' </summary>
    Private Sub SubscriberQueryExampleEdit_Shown(sender As Object, e As EventArgs) Handles Me.Shown

        Try
            FirstFocusSet(True)
        Catch
        End Try
    End Sub

    Private Sub SubscriberQueryExampleEdit_IdChanged(value As Object) Handles Me.IdChanged
        Try
            BaseTabsRefresh()
        Catch ex As Exception
            mSysArgs.ShowErr(Name & "." & MethodBase.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    ''' <summary>
    ''' When CanIMoveOn refuses, both FormClosingCancel and e.Cancel are set, so the base form also
    ''' knows the close was stopped and BaseTabsClose is skipped.
    ''' </summary>
    Private Sub SubscriberQueryExampleEdit_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Try
            Dim lCanIMoveOn As Boolean

            lCanIMoveOn = CanIMoveOn()

            If lCanIMoveOn = False Then
                FormClosingCancel = True
                e.Cancel = True
                Exit Sub
            Else
                e.Cancel = False
            End If

            BaseTabsClose()
        Catch ex As Exception
            mSysArgs.ShowErr(Name & "." & MethodBase.GetCurrentMethod.Name, ex)
        End Try
    End Sub


#Region "SubscriberQueryExampleEdit Form Constructor Interface"

    ''' <summary>
    ''' Uses the shared BaseBusinessClass.SysArgsCommon when no system arguments are given.
    ''' </summary>
    Public Sub New()
        Me.New(BaseBusinessClass.SysArgsCommon, Nothing)
    End Sub

    Public Sub New(sysArgs As ISystemArguments)
        Me.New(sysArgs, Nothing)
    End Sub

    Public Sub New(sysArgs As ISystemArguments, listSource As IFormListHelper)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.

        NewCommon(sysArgs, listSource)
    End Sub
    Public Sub New(businessObject As Torvovia.Core.SubscriberQueryExample)
        Me.New(businessObject, Nothing)
    End Sub
    ''' <summary>
    ''' Only businessObject.SysArgs is used; the data object itself comes from NewCommon, which
    ''' creates a new one when DataObject is Nothing.
    ''' </summary>
    Public Sub New(businessObject As Torvovia.Core.SubscriberQueryExample, listSource As IFormListHelper)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.

        If businessObject Is Nothing Then
            Throw New ArgumentNullException(NameOf(businessObject), NameOf(businessObject) & " is null.")
        End If

        NewCommon(businessObject.SysArgs, listSource)
    End Sub

    ''' <summary>
    ''' sysArgs must be stored before the data object is created and controls are registered, since
    ''' both the new object and later handlers use it.
    ''' </summary>
    Private Sub NewCommon(sysArgs As ISystemArguments, listSource As IFormListHelper)
        If sysArgs Is Nothing Then
            Throw New ArgumentNullException(NameOf(sysArgs), NameOf(sysArgs) & " is null.")
        End If

        Me.mSysArgs = sysArgs
        ' Assigning this event source connects the evtObjectChanged and evtSendMessage handlers
        ' below; FormClosed sets it back to Nothing.
        Me.objObjectEvents = sysArgs.ObjectEvents

        If DataObject Is Nothing Then
            DataObject = New SubscriberQueryExample(sysArgs)
        End If

        DataBoundControlsInit()

        Application.Forms.Add(Me)
    End Sub

    ''' <summary>
    ''' Clearing the event source stops object events from reaching a closed form, and the form is
    ''' taken back out of Application.Forms.
    ''' </summary>
    Private Sub SubscriberQueryExampleEdit_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        objObjectEvents = Nothing
        mListSource = Nothing
        mSysArgs = Nothing
        Application.Forms.Remove(Me)
    End Sub
#End Region

#Region "SubscriberQueryExampleEdit Form Public Properties"

    ''' <summary>
    ''' Returns Nothing when DataObject is unset or of another type, so methods that dereference it
    ''' depend on NewCommon having created a SubscriberQueryExample.
    ''' </summary>
    <Browsable(False)> _
    Public Property BusinessObject As SubscriberQueryExample
        Get
            If TypeOf DataObject Is SubscriberQueryExample Then
                Return CType(DataObject, SubscriberQueryExample)
            Else
                Return Nothing
            End If
        End Get
        Set(value As SubscriberQueryExample)
            DataObject = value
        End Set
    End Property

    <Browsable(False)> _
    Public Property MessageID() As Integer
        Get
            Return mnMessageID
        End Get
        Set(ByVal Value As Integer)
            mnMessageID = Value
        End Set
    End Property

    ''' <summary>
    ''' Object.Equals compares the boxed values, so setting 5 when Id is already 5 raises nothing,
    ''' while going from Nothing to 0 raises IdChanged.
    ''' </summary>
    Public Overrides Property Id As Object
        Get
            Return mKeyValue
        End Get
        Set(value As Object)
            Dim bFireChanged As Boolean

            bFireChanged = Not Object.Equals(mKeyValue, value)

            mKeyValue = value

            If bFireChanged Then
                RaiseEvent IdChanged(value)
            End If
        End Set
    End Property

    Public Property SubscriberQueryExampleName() As String
        Get
            Try
                Return CStr(TxtSubscriberQueryExampleName.EditValue)
            Catch
                Return ""
            End Try
        End Get
        Set(value As String)
            ' Null and empty input both become "", so this setter never stores Nothing in the
            ' editor.
            If String.IsNullOrEmpty(value) Then
                TxtSubscriberQueryExampleName.EditValue = ""
            Else
                TxtSubscriberQueryExampleName.EditValue = value
            End If
        End Set
    End Property

    Public Property SubscriberQuery() As String
        Get
            Try
                Return CStr(MEdtSubscriberQuery.EditValue)
            Catch
                Return ""
            End Try
        End Get
        Set(value As String)
            ' Same rule as the name editor: null or empty input is stored as "".
            If String.IsNullOrEmpty(value) Then
                MEdtSubscriberQuery.EditValue = ""
            Else
                MEdtSubscriberQuery.EditValue = value
            End If
        End Set
    End Property

    Public Property DeletedDate As DateTime
        Get
            Return mdteDeletedDate
        End Get
        Set(value As DateTime)
            mdteDeletedDate = value
        End Set
    End Property

    Public Property CreatedDateTime As DateTime
        Get
            Return mdteCreatedDateTime
        End Get
        Set(value As DateTime)
            mdteCreatedDateTime = value
        End Set
    End Property

    Public Property ConcurTimeStamp As Byte()
        Get
            Return mwConcurTimeStamp
        End Get
        Set(value As Byte())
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

#End Region
#Region "SubscriberQueryExampleEdit Form Public Methods"

    ''' <summary>
    ''' OpenRecord calls this before SetUIData each time a record is opened; it has no lookup lists
    ''' to fill.
    ''' </summary>
    Public Sub LoadListControls()
    End Sub

    ''' <summary>
    ''' Opens with an empty default-value list, so a new record gets no preset values.
    ''' </summary>
    Public Overloads Sub OpenForm(ByVal id As Integer)
        OpenForm(id, New List(Of DefaultValue))

    End Sub

    ''' <summary>
    ''' On failure the form is unregistered, closed and disposed without being shown; on success the
    ''' tabs refresh and the form is shown modeless.
    ''' </summary>
    Public Overloads Sub OpenForm(ByVal id As Integer, defaultValues As List(Of DefaultValue))

        ' Stored before OpenRecord because OpenRecord applies these defaults when id 0 starts a
        ' new record.
        Me.DefaultValues = defaultValues

        If OpenRecord(id) = False Then
            objObjectEvents = Nothing
            mListSource = Nothing
            Application.Forms.Remove(Me)
            Me.Close()
            Me.Dispose()
        Else
            BaseTabsRefresh()
            Me.Show()
        End If
    End Sub

    ''' <summary>
    ''' Nothing happens when CanIMoveOn refuses; otherwise id 0 starts a blank record and focus
    ''' returns to the name editor.
    ''' </summary>
    Public Sub AddNew()
        If CanIMoveOn() = False Then
        Else
            If OpenRecord(0) Then
                DirtyReset()
                FirstFocusSet(True)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Example: value 0 calls DataObject.AddNew, sets NewRecord and applies defaults; value 42
    ''' loads record 42, and if that fails sets NoRecord, shows the error and returns False before
    ''' any editor changes.
    ''' </summary>
    Public Function OpenRecord(value As Integer) As Boolean
        If DataObject Is Nothing Then
            Throw New NullReferenceException("DataObject is not set, call Init first!")
        End If

        If value = 0 Then
            DataObject.AddNew()
            BaseEditRecordState = BaseEditRecordStateIndex.NewRecord
        Else
            Dim methodResultOpenRecord As IMethodResult

            methodResultOpenRecord = BusinessObject.OpenRecord(value)
            If methodResultOpenRecord.Result = IMethodResult.MethodResultStatus.Success Then
                BaseEditRecordState = BaseEditRecordStateIndex.ExistingRecord
            Else
                BaseEditRecordState = BaseEditRecordStateIndex.NoRecord
                mSysArgs.ShowErr(Me, methodResultOpenRecord)
                Return False
            End If
        End If

        Me.CreatedDateTime = BusinessObject.CreatedDateTime

        LoadListControls()

        SetUIData()

        ' Defaults are applied after SetUIData so they override the blank values just copied from
        ' the new object.
        If BaseEditRecordState = BaseEditRecordStateIndex.NewRecord Then
            ApplyDefaultValues(Me)
        End If

        ' SetUIData fired EditValueChanged and so DirtyChanged for each editor; DirtyReset after
        ' setting Id and OldId keeps loading from counting as a user edit.
        Me.Id = value
        Me.OldId = value
        DirtyReset()

        ' Marks invalid fields at once; the result is ignored, but GetUIData inside it copies
        ' editor values into the business object.
        UIHasErrors()

        Return True
    End Function

    ''' <summary>
    ''' Without a business object the form reports False rather than throwing.
    ''' </summary>
    Public Overloads Overrides Function IsNew() As Boolean
        If BusinessObject Is Nothing Then
            Return False
        Else
            Return BusinessObject.IsNew
        End If
    End Function

    Overloads Overrides Function SaveRecord() As Boolean
        Dim methodResult As IMethodResult

        methodResult = FormIsValid()

        If methodResult.Result <> IMethodResult.MethodResultStatus.Success Then
            mSysArgs.ShowErr(Me, methodResult)
            Return False
        End If

        With BusinessObject

            ' A stored record is reloaded by OldId first; GetUIData then overwrites it with editor
            ' values, including the ConcurTimeStamp the form loaded with.
            If .IsNew Then
            Else
                methodResult = .OpenRecord(Me.OldId)
                If methodResult.Result <> IMethodResult.MethodResultStatus.Success Then
                    mSysArgs.ShowErr(Me, methodResult)
                    Return False
                End If
            End If

            GetUIData()

            ' With no changes nothing is saved, but the dirty state is still reset, the message is
            ' still sent and True is returned.
            If .HasChanges Then
                methodResult = .SaveRecord()

                Select Case methodResult.Result
                    Case IMethodResult.MethodResultStatus.Error
                        mSysArgs.ShowErr(Me, methodResult)
                        Return False
                    ' On OK a second form opens on the same Id. OK and Cancel both return False
                    ' and leave the form unchanged.
                    Case IMethodResult.MethodResultStatus.OpenAgain
                        Dim reopenAnswer As DialogResult
                        Dim fNew As SubscriberQueryExampleEdit

                        reopenAnswer = MessageBoxShow(methodResult.ErrorMessage & vbCrLf & "Re-open this record now?", Me.Text, MessageBoxButtons.OKCancel, MessageBoxIcon.Question)
                        If reopenAnswer = Windows.Forms.DialogResult.OK Then
                            ' OpenForm shows the new form itself, so clearing the local reference
                            ' afterwards does not close it.
                            fNew = New SubscriberQueryExampleEdit(mSysArgs)
                            fNew.OpenForm(CInt(Me.Id))
                            fNew.Text = "Re-opened: " & fNew.Text
                            fNew = Nothing
                        End If
                        Return False
                    ' Success falls through to the key updates below; any other status is reported
                    ' as an error.
                    Case IMethodResult.MethodResultStatus.Success
                    Case Else
                        mSysArgs.ShowErr(Me, methodResult)
                        Return False
                End Select

                ' The Id setter raises IdChanged and so BaseTabsRefresh while SavingParentRecord
                ' is True.
                SavingParentRecord = True
                Me.Id = .ID
                ' Example: a new record saved with Id 0 gets .ID 57, Id becomes 57 and raises
                ' IdChanged, and OldId becomes 57 so the next save reloads record 57.
                Me.OldId = CInt(Me.Id)
                Me.ConcurTimeStamp = .ConcurTimeStamp
                BaseEditRecordState = BaseEditRecordStateIndex.ExistingRecord
                SavingParentRecord = False
            End If

            If ShowBaseTabControl Then
                Dim lcurrentTabId As String = String.Empty
            End If

            DirtyReset()
        End With

        ' Message id 0 means no message; a missing ObjectEvents also skips sending.
        If mnMessageID <> 0 Then
            If BusinessObject.SysArgs.ObjectEvents IsNot Nothing Then
                BusinessObject.SysArgs.ObjectEvents.SendMessage(mnMessageID, Me.Id.ToString)
            End If
        End If
        Return True
    End Function

    ''' <summary>
    ''' Any exception from Focus is ignored, so a failed focus never interrupts loading or adding.
    ''' </summary>
    Public Sub FirstFocusSet(override As Boolean)
        Try
            If mbFirstFocusSet = False Or override Then
                mbFirstFocusSet = True

                TxtSubscriberQueryExampleName.Focus()
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Earlier error marks are cleared first, then editor values are copied into the business
    ''' object and ValidateRecord runs; one or more errors return a MethodResult built from them,
    ''' none returns Success.
    ''' </summary>
    Public Function UIHasErrors() As IMethodResult
        ' reset control error notices
        ErrorsClear()

        If BusinessObject Is Nothing Then
            ' Returned with Exception status instead of throwing, so SaveRecord reports it through
            ' ShowErr.
            Return New MethodResult(IMethodResult.MethodResultStatus.Exception, "Business Object not set.")
        End If

        GetUIData()

        Dim errors = BusinessObject.ValidateRecord()

        AddErrorsToUI(errors)

        If errors.Count > 0 Then
            Return New MethodResult(errors)
        End If

        Return New MethodResult(IMethodResult.MethodResultStatus.Success)
    End Function

#End Region
#Region "SubscriberQueryExampleEdit Form Private Methods"

    ''' <summary>
    ''' Each editor is registered with the base form under the property name it stands for.
    ''' </summary>
    Private Sub DataBoundControlsInit()
        AddDataBoundControl(TxtSubscriberQueryExampleName, "SubscriberQueryExampleName")
        AddDataBoundControl(MEdtSubscriberQuery, "SubscriberQuery")


    End Sub
    ''' <summary>
    ''' Every change, including those made by SetUIData, marks the form dirty; OpenRecord clears
    ''' that with DirtyReset.
    ''' </summary>
    Private Sub TxtSubscriberQueryExampleName_EditValueChanged(sender As Object, e As EventArgs) Handles TxtSubscriberQueryExampleName.EditValueChanged
        Try
            DirtyChanged()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Revalidates when focus leaves the editor, which also pushes its value into the business
    ''' object.
    ''' </summary>
    Private Sub TxtSubscriberQueryExampleName_Validated(sender As Object, e As EventArgs) Handles TxtSubscriberQueryExampleName.Validated
        UIHasErrors()
    End Sub
    Private Sub MEdtSubscriberQuery_EditValueChanged(sender As Object, e As EventArgs) Handles MEdtSubscriberQuery.EditValueChanged
        Try
            DirtyChanged()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub MEdtSubscriberQuery_Validated(sender As Object, e As EventArgs) Handles MEdtSubscriberQuery.Validated
        UIHasErrors()
    End Sub

    Private Sub XtraTabCtrlBase_SelectedPageChanged(sender As Object, e As DevExpress.XtraTab.TabPageChangedEventArgs) Handles XtraTabCtrlBase.SelectedPageChanged
        Try
            BaseTabsRefresh()
        Catch ex As Exception
            mSysArgs.ShowErr(Name & "." & MethodBase.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Does nothing when the base tab control is hidden.
    ''' </summary>
    Private Sub BaseTabsRefresh()
        If ShowBaseTabControl Then
            Dim lcurrentTabId As String = XtraTabCtrlBase.SelectedTabPage.Name
        End If
    End Sub

    Private Sub BaseTabsClose()
    End Sub

    ''' <summary>
    ''' Only events for SubscriberQueryExample are handled. For recDeleted, Values is either a list
    ''' of ids or one id: a form on Id 12 closes for the list {3, 12} or for the single value 12.
    ''' ProcessAborted closes the form whatever its Id.
    ''' </summary>
    Private Sub objObjectEvents_evtObjectChanged(ObjectType As String, Action As IObjectEvents.zalbeRexAction, Values As Object) Handles objObjectEvents.evtObjectChanged

        Try
            Select Case ObjectType
                Case "SubscriberQueryExample"
                    Select Case Action
                        Case IObjectEvents.zalbeRexAction.recDeleted
                            If TypeOf (Values) Is IList Then
                                For Each selId As Integer In CType(Values, List(Of Integer))
                                    If mKeyValue.Equals(selId) Then
                                        Me.Close()
                                        Exit Sub
                                    End If
                                Next
                            Else
                                If mKeyValue.Equals(CInt(Values)) Then
                                    Me.Close()
                                End If
                            End If
                        Case IObjectEvents.zalbeRexAction.ProcessAborted
                            Me.Close()
                    End Select
            End Select
        Catch ex As Exception
            mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & MethodBase.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    Private Sub objObjectEvents_evtSendMessage(MessageId As Long, Message As Object) Handles objObjectEvents.evtSendMessage

    End Sub

    ''' <summary>
    ''' Private shortcut that moves focus only if it has not been set before.
    ''' </summary>
    Private Sub FirstFocusSet()
        Me.FirstFocusSet(False)
    End Sub

    ''' <summary>
    ''' Saving is refused with Exception status when there is no business object; otherwise the
    ''' result of full validation decides.
    ''' </summary>
    Private Function FormIsValid() As IMethodResult
        If BusinessObject Is Nothing Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Exception, "Business Object not set.")
        Else
            Return UIHasErrors()
        End If
    End Function

    ''' <summary>
    ''' Editor and field values go into the business object; CreatedDateTime stays as loaded.
    ''' </summary>
    Private Sub GetUIData()
        With BusinessObject
            .SubscriberQueryExampleName = SubscriberQueryExampleName
            .SubscriberQuery = SubscriberQuery
            .DeletedDate = DeletedDate
            .ConcurTimeStamp = ConcurTimeStamp
        End With
    End Sub
    ''' <summary>
    ''' Business-object values go into the editors and fields, which fires the editors'
    ''' EditValueChanged handlers.
    ''' </summary>
    Private Sub SetUIData()
        With BusinessObject
            SubscriberQueryExampleName = .SubscriberQueryExampleName
            SubscriberQuery = .SubscriberQuery
            DeletedDate = .DeletedDate
            CreatedDateTime = .CreatedDateTime
            ConcurTimeStamp = .ConcurTimeStamp
        End With
    End Sub

#End Region

End Class
