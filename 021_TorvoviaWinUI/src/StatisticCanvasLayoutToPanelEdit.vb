' Edits one StatisticCanvasLayoutToPanel record through a form whose four controls (panel name,
' statistic combo, canvas layout combo, pinned check) mirror the business object's properties. A
' constructor fixes the business object and system arguments through NewCommon; OpenForm or
' OpenRecord then loads the record, fills both combos and copies object values into the controls
' with SetUIData. Edits mark the form dirty and rerun validation, and SaveRecord validates,
' reloads an existing record by OldId, copies controls back with GetUIData and saves. Id, OldId
' and ConcurTimeStamp carry the record identity between loads and saves, so OpenRecord must have
' run before SaveRecord. Object-change events close the form when its record is deleted, or reload
' a combo when its lookup data changes.
Imports DevExpress.XtraEditors
Imports zalbeRexAction = Torvovia.Interfaces.IObjectEvents.zalbeRexAction
Imports Torvovia.Core

Partial Public Class StatisticCanvasLayoutToPanelEdit
    Inherits BaseForms.BaseEditForm

#Region " Base Form Events "

    ''' <summary>
    ''' AddNew checks CanIMoveOn first, so unsaved edits can stop a new record from starting; cancel
    ''' is never set here.
    ''' </summary>
    Private Sub StatisticCanvasLayoutToPanelEdit_AddButtonClicked(ByRef cancel As Boolean) Handles Me.AddButtonClicked
        AddNew()
    End Sub

    ''' <summary>
    ''' The form closes only when SaveRecord returns True and SaveClosesForm is set; a failed save
    ''' leaves the form open with its errors shown.
    ''' </summary>
    Private Sub StatisticCanvasLayoutToPanelEdit_SaveButtonClicked(ByRef cancel As Boolean) Handles Me.SaveButtonClicked
        Try

            If Not SaveRecord() Then
                Exit Sub
            End If

            If SaveClosesForm Then
                Me.Close()
            End If

        Catch ex As Exception
            mSysArgs.ShowErr(System.Reflection.MethodInfo.GetCurrentMethod().Name, ex)
        End Try
    End Sub

    Private Sub StatisticCanvasLayoutToPanelEdit_CancelButtonClicked(ByRef cancel As Boolean) Handles Me.CancelButtonClicked
        Try
            Me.Close()
        Catch ex As Exception
            mSysArgs.ShowErr(System.Reflection.MethodInfo.GetCurrentMethod().Name, ex)
        End Try
    End Sub

    ''' <summary>
    ''' CInt throws on a non-numeric recordId, and there is no Try here, so that exception reaches
    ''' the caller; a failed open sets cancel to True.
    ''' </summary>
    Private Sub StatisticCanvasLayoutToPanelEdit_DoOpenRecord(ByVal recordId As Object, ByRef cancel As Boolean) Handles Me.DoOpenRecord
        cancel = Not Me.OpenRecord(CInt(recordId))
    End Sub

    ''' <summary>
    ''' If SaveRecord throws, cancel keeps the value the caller passed in.
    ''' </summary>
    Private Sub StatisticCanvasLayoutToPanelEdit_DoSaveRecord(ByRef cancel As Boolean) Handles Me.DoSaveRecord
        Try
            cancel = Not Me.SaveRecord()
        Catch ex As Exception
            mSysArgs.ShowErr(System.Reflection.MethodInfo.GetCurrentMethod().Name, ex)
        End Try
    End Sub

    Private Sub StatisticCanvasLayoutToPanelEdit_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            ' Any failure loading the object image is swallowed, and the form keeps its default
            ' icon.
            Me.Icon = ObjectImageManager.IconFromBitmap(CType(ObjectImageManager.LoadObjectImage(GetType(StatisticCanvasLayoutToPanel).Name), Bitmap))
        Catch
        End Try
    End Sub

    Private Sub StatisticCanvasLayoutToPanelEdit_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Try
            ' Passing True forces focus to the panel name once the form is visible, even if focus
            ' was set earlier.
            FirstFocusSet(True)
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Occurs when the record Id changes
    ''' </summary>
    ''' <param name="value">The new value</param>
    Private Sub StatisticCanvasLayoutToPanelEdit_IdChanged(value As Object) Handles Me.IdChanged
        ' The Id setter raises IdChanged only when the value really differs, so setting the same
        ' Id again does not refresh the tabs.
        Try
            BaseTabsRefresh()
        Catch ex As Exception
            mSysArgs.ShowErr(Name & "." & System.Reflection.MethodInfo.GetCurrentMethod().Name, ex)
        End Try
    End Sub

    Private Sub StatisticCanvasLayoutToPanelEdit_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            ' FormClosingCancel is set together with e.Cancel so the base form can tell the close
            ' was refused; BaseTabsClose runs only when closing is allowed.
            If CanIMoveOn() = False Then
                Me.FormClosingCancel = True
                e.Cancel = True
            Else
                e.Cancel = False
                BaseTabsClose()
            End If
        Catch ex As Exception
            mSysArgs.ShowErr(Name & "." & System.Reflection.MethodInfo.GetCurrentMethod().Name, ex)
        End Try
    End Sub

#End Region 'Base Form Events

#Region " Enums "
#End Region 'Enums

#Region " Member Variables "

    ''' <summary>
    ''' Held for the form's lifetime and cleared in FormClosed.
    ''' </summary>
    Private mListSource As IFormListHelper
    ''' <summary>
    ''' Makes FirstFocusSet(False) move focus only the first time it is called.
    ''' </summary>
    Private mbFirstFocusSet As Boolean
    ''' <summary>
    ''' Backing value of Id; the object-change handler compares deleted ids against it.
    ''' </summary>
    Private mKeyValue As Object
    ''' <summary>
    ''' Id the record was loaded or saved under; SaveRecord reopens the existing record by this
    ''' value.
    ''' </summary>
    Private mOldKeyValue As Object
    ''' <summary>
    ''' When nonzero, SaveRecord sends this message id with the saved Id through ObjectEvents.
    ''' </summary>
    Private mnMessageID As Integer

#End Region 'Member Variables

#Region " Constructors / Destructors "

    Public Sub New()
        ' Uses the shared SysArgsCommon arguments and no list source.
        MyClass.New(BaseBusinessClass.SysArgsCommon, Nothing)
    End Sub

    Public Sub New(sysArgs As Interfaces.ISystemArguments)
        MyClass.New(sysArgs, Nothing)
    End Sub

    ''' <summary>
    ''' DataObject is still Nothing here, so NewCommon creates a fresh business object for these
    ''' arguments.
    ''' </summary>
    Public Sub New(sysArgs As Interfaces.ISystemArguments, listSource As IFormListHelper)
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        NewCommon(sysArgs, listSource)
    End Sub

    Public Sub New(businessObj As StatisticCanvasLayoutToPanel)
        Me.New(businessObj, Nothing)
    End Sub

    Public Sub New(businessObj As StatisticCanvasLayoutToPanel, listSource As IFormListHelper)
        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call.
        If businessObj Is Nothing Then
            ' A business object is required; its SysArgs are read through a cast to
            ' BaseBusinessClass, so the object must derive from that class.
            Throw New ArgumentNullException("businessObject", "businessObject is null.")
        End If
        DataObject = businessObj
        NewCommon(DirectCast(businessObj, BaseBusinessClass).SysArgs, listSource)
    End Sub

    Private Sub NewCommon(sysArgs As Interfaces.ISystemArguments, listSource As IFormListHelper)
        ' The arguments are stored before the default business object is created, because that
        ' object is built from them.
        If sysArgs Is Nothing Then
            Throw New ArgumentNullException(NameOf(sysArgs), "sysArgs is null.")
        End If
        mSysArgs = sysArgs
        ' A fresh object is created only when a constructor did not supply one.
        If DataObject Is Nothing Then DataObject = New StatisticCanvasLayoutToPanel(sysArgs)

        DataBoundControlsInit()
        ' Registers the form in the application's open-forms list; FormClosed removes it again.
        Application.Forms.Add(Me)
    End Sub

    Private Sub StatisticCanvasLayoutToPanelEdit_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ' Dropping these references means mSysArgs is Nothing after close, so error reporting in
        ' later handlers would fail.
        objObjectEvents = Nothing
        mListSource = Nothing
        mSysArgs = Nothing
        Application.Forms.Remove(Me)
    End Sub

#End Region 'Constructors / Destructors

#Region " Public Events "

    ''' <summary>
    ''' Raised by the Id setter, never directly.
    ''' </summary>
    Public Event IdChanged(ByVal value As Object)

#End Region 'Public Events

#Region " Public Properties "

    <ComponentModel.Browsable(False)>
    Public Property BusinessObject As StatisticCanvasLayoutToPanel
        Get
            ' Gives a typed view of DataObject and returns Nothing when DataObject holds another
            ' type, which IsNew, UIHasErrors and FormIsValid check for.
            If TypeOf DataObject Is StatisticCanvasLayoutToPanel Then
                Return DirectCast(DataObject, StatisticCanvasLayoutToPanel)
            Else
                Return Nothing
            End If
        End Get
        Set(value As StatisticCanvasLayoutToPanel)
            DataObject = value
        End Set
    End Property

    <ComponentModel.Browsable(False)>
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
            ' Object.Equals allows Nothing on either side: going from Nothing to 0 raises
            ' IdChanged, while setting 0 again does not.
            Dim bNewValue As Boolean = Not Object.Equals(mKeyValue, value)
            mKeyValue = value
            If bNewValue Then
                RaiseEvent IdChanged(value)
            End If
        End Set
    End Property

    Public Property PanelName As String
        Get
            Try
                ' Any exception while reading or converting EditValue yields an empty string.
                Return TxtPanelName.EditValue
            Catch
                Return ""
            End Try
        End Get
        Set(value As String)
            ' Nothing and empty are both stored as "", so this setter never puts Nothing into the
            ' text box.
            If String.IsNullOrEmpty(value) Then
                TxtPanelName.EditValue = ""
            Else
                TxtPanelName.EditValue = value
            End If
        End Set
    End Property

    Public Property StatisticId As Integer
        Get
            ' EditValue is converted to Integer, so a Nothing value gives 0, which the Statistic
            ' property treats as no record.
            Return CmbStatisticId.EditValue
        End Get
        Set(value As Integer)
            CmbStatisticId.EditValue = value
        End Set
    End Property

    Private mStatistic As Torvovia.Core.Statistic
    Public ReadOnly Property Statistic As Torvovia.Core.Statistic
        Get
            ' The cached Statistic is created on first use and then kept in step with the combo.
            ' For example, with combo value 7 and cached ID 3, it reopens record 7; with combo
            ' value 0 it switches to a new blank record.
            If mStatistic Is Nothing Then
                mStatistic = New Torvovia.Core.Statistic(mSysArgs)
                mStatistic.AddNew()
            End If
            With mStatistic
                If CInt(.ID) <> StatisticId Then
                    If StatisticId = 0 Then
                        .AddNew()
                    Else
                        Dim iResult As Interfaces.IMethodResult = .OpenRecord(StatisticId)
                        If iResult.Result <> Interfaces.IMethodResult.MethodResultStatus.Passed Then
                            ' The cache is cleared so the next access starts over; the With block
                            ' still holds the old reference, so ClassNameAsWords on the next line
                            ' remains readable.
                            mStatistic = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & iResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return mStatistic
        End Get
    End Property
    Private Sub StatisticIdControlLoad()
        ' Fills the statistic combo and includes a blank entry.
        ControlLoadsModule.CmbStatisticIdLoad(mSysArgs, CmbStatisticId, Interfaces.Constants.addItemIndex.addItemBlank)
    End Sub

    Public Property StatisticCanvasLayoutId As Integer
        Get
            Return CmbStatisticCanvasLayoutId.EditValue
        End Get
        Set(value As Integer)
            CmbStatisticCanvasLayoutId.EditValue = value
        End Set
    End Property

    Private mStatisticCanvasLayout As Torvovia.Core.StatisticCanvasLayout
    Public ReadOnly Property StatisticCanvasLayout As Torvovia.Core.StatisticCanvasLayout
        Get
            ' Works the same way as the Statistic property, but is keyed by
            ' StatisticCanvasLayoutId.
            If mStatisticCanvasLayout Is Nothing Then
                mStatisticCanvasLayout = New Torvovia.Core.StatisticCanvasLayout(mSysArgs)
                mStatisticCanvasLayout.AddNew()
            End If
            With mStatisticCanvasLayout
                If CInt(.ID) <> StatisticCanvasLayoutId Then
                    If StatisticCanvasLayoutId = 0 Then
                        .AddNew()
                    Else
                        Dim iResult As Interfaces.IMethodResult = .OpenRecord(StatisticCanvasLayoutId)
                        If iResult.Result <> Interfaces.IMethodResult.MethodResultStatus.Passed Then
                            mStatisticCanvasLayout = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & iResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return mStatisticCanvasLayout
        End Get
    End Property
    Private Sub StatisticCanvasLayoutIdControlLoad()
        ControlLoadsModule.CmbStatisticCanvasLayoutIdLoad(mSysArgs, CmbStatisticCanvasLayoutId, Interfaces.Constants.addItemIndex.addItemBlank)
    End Sub

    Public Property Pinned As Boolean
        Get
            Return ChkPinned.Checked
        End Get
        Set(value As Boolean)
            ChkPinned.Checked = value
        End Set
    End Property

    ''' <summary>
    ''' Kept on the form rather than in a control; it is read from the business object and never
    ''' written back by GetUIData.
    ''' </summary>
    Private mdteCreatedDateTime As DateTime
    Public Property CreatedDateTime() As DateTime
        Get
            Return mdteCreatedDateTime
        End Get
        Set(ByVal value As DateTime)
            mdteCreatedDateTime = value
        End Set
    End Property


    ''' <summary>
    ''' Concurrency stamp read in SetUIData, sent back in GetUIData and refreshed after each
    ''' successful save.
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

#End Region 'Public Properties

#Region " Public Methods "

    ''' <summary>
    ''' Called in OpenRecord before SetUIData so the combos already contain the ids about to be
    ''' selected.
    ''' </summary>
    Public Sub LoadListControls()
        StatisticIdControlLoad()
        StatisticCanvasLayoutIdControlLoad()
    End Sub

    Public Overloads Sub OpenForm(recordId As Integer)
        ' Opens with an empty default-value list, so a new record gets no defaults.
        OpenForm(recordId, New List(Of DefaultValue))
    End Sub

    Public Overloads Sub OpenForm(recordId As Integer, defaultValueList As List(Of DefaultValue))
        ' Defaults are stored before opening so that ApplyDefaultValues can use them when recordId
        ' is 0.
        DefaultValues = defaultValueList
        ' If the open fails, the form is closed and disposed without ever being shown.
        If OpenRecord(recordId) = False Then
            Me.Close()
            Dispose()
            Exit Sub
        End If
        BaseTabsRefresh()
        Me.Show()
    End Sub

    Public Sub AddNew()
        If CanIMoveOn() Then
            If OpenRecord(0) Then
                DirtyReset()
                FirstFocusSet(True)
            End If
        End If
    End Sub

    ''' <summary>
    ''' 0 means a new record; any other value opens that record. On failure the state becomes
    ''' NoRecord, the error is shown and the controls are left untouched.
    ''' </summary>
    Public Overloads Function OpenRecord(ByVal value As Integer) As Boolean
        If DataObject Is Nothing Then
            Throw New NullReferenceException("DataObject is not set, call Init first!")
        End If
        If value = 0 Then
            DataObject.AddNew()
            BaseEditRecordState = BaseForms.BaseEditForm.BaseEditRecordStateIndex.NewRecord
        Else
            Dim iResult As Interfaces.IMethodResult = BusinessObject.OpenRecord(value)
            If iResult.Result = Interfaces.IMethodResult.MethodResultStatus.Passed Then
                BaseEditRecordState = BaseForms.BaseEditForm.BaseEditRecordStateIndex.ExistingRecord
            Else
                BaseEditRecordState = BaseForms.BaseEditForm.BaseEditRecordStateIndex.NoRecord
                mSysArgs.ShowErr(Me, iResult)
                Return False
            End If
        End If
        ' The order matters: lists are filled, then controls are set from the object, then
        ' defaults override them for new records. Id and OldId are set after that, and DirtyReset
        ' comes after every control write so the freshly loaded form does not count as edited.
        CreatedDateTime = BusinessObject.CreatedDateTime
        LoadListControls()
        SetUIData()
        If BaseEditRecordState = BaseForms.BaseEditForm.BaseEditRecordStateIndex.NewRecord Then
            MyBase.ApplyDefaultValues(Me)
        End If
        Id = value
        OldId = value
        DirtyReset()
        ' Runs validation once so error markers show as soon as the record opens.
        UIHasErrors()
        Return True
    End Function

    Public Overrides Function IsNew() As Boolean
        ' With no typed business object, the form reports the record as not new.
        If BusinessObject Is Nothing Then Return False
        Return BusinessObject.IsNew
    End Function

    Public Overrides Function SaveRecord() As Boolean
        ' The full UI validation runs first; the business object is not touched when it fails.
        Dim iResult As Interfaces.IMethodResult = FormIsValid()
        If iResult.Result <> Interfaces.IMethodResult.MethodResultStatus.Passed Then
            mSysArgs.ShowErr(Me, iResult)
            ' Exit Function returns the default False, so failed validation counts as a failed
            ' save.
            Exit Function
        End If 'HasAllMendatoryFields
        With BusinessObject
            Dim bIsNew As Boolean
            bIsNew = .IsNew
            If Not .IsNew Then
                ' An existing record is reloaded by OldId before the control values are copied in,
                ' so the save starts from stored data. GetUIData then writes the form's
                ' ConcurTimeStamp over the reloaded one, so the concurrency check uses the stamp
                ' from when the form loaded.
                iResult = .OpenRecord(OldId)
                If iResult.Result <> Interfaces.IMethodResult.MethodResultStatus.Passed Then
                    mSysArgs.ShowErr(Me, iResult)
                    Return False
                End If
            End If

            GetUIData()

            ' With no changes nothing is saved, but the method still resets dirty state, may send
            ' the message and returns True.
            If .HasChanges Then
                iResult = .SaveRecord
                Select Case iResult.Result
                    Case Interfaces.IMethodResult.MethodResultStatus.ValidationFailed
                        mSysArgs.ShowErr(Me, iResult)
                        Return False
                    Case Interfaces.IMethodResult.MethodResultStatus.ReOpenRequired
                        ' On OK a second form is opened on the current Id. Either way this save
                        ' returns False.
                        Dim oDialogResult As Windows.Forms.DialogResult = MessageBoxShow(iResult.ErrorMessage & vbNewLine & "Re-open this record now?", Me.Text, MessageBoxButtons.OKCancel, MessageBoxIcon.Question)
                        If oDialogResult = DialogResult.OK Then
                            With New StatisticCanvasLayoutToPanelEdit(mSysArgs)
                                .OpenForm(CInt(Id))
                                .Text = "Re-opened: " & .Text
                            End With
                        End If
                        Return False
                    ' Passed drops through to the identity update below; every status not listed
                    ' goes to Case Else and fails.
                    Case Interfaces.IMethodResult.MethodResultStatus.Passed
                    Case Else
                        mSysArgs.ShowErr(Me, iResult)
                        Return False
                End Select
                ' For a new record the Id changes here. For example, Id 0 becomes .ID 42,
                ' IdChanged fires, OldId becomes 42 and the state becomes ExistingRecord, so the
                ' next save reloads record 42.
                SavingParentRecord = True
                Id = .ID
                OldId = CInt(Id)
                ConcurTimeStamp = .ConcurTimeStamp
                BaseEditRecordState = BaseForms.BaseEditForm.BaseEditRecordStateIndex.ExistingRecord
                SavingParentRecord = False
            End If
            If ShowBaseTabControl Then
                Dim strError As String = String.Empty
            End If
            DirtyReset()
            ' The message goes out only when MessageID is nonzero and ObjectEvents exists, and it
            ' carries the Id as text.
            If mnMessageID <> 0 Then
                If BusinessObject.SysArgs.ObjectEvents IsNot Nothing Then
                    BusinessObject.SysArgs.ObjectEvents.SendMessage(mnMessageID, Id.ToString)
                End If
            End If
            Return True
        End With
    End Function

    Public Sub FirstFocusSet(ByVal override As Boolean)
        Try
            ' Override True always moves focus; False moves it only on the first call. Focus
            ' errors are ignored.
            If mbFirstFocusSet = False Or override Then
                mbFirstFocusSet = True
                TxtPanelName.Focus()
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Iterates the UI Controls validating them, adding errors when needed.
    ''' </summary>
    ''' <returns></returns>
    Public Function UIHasErrors() As Interfaces.IMethodResult
        ' Clears old error markers first, then copies the current control values into the business
        ' object so validation sees unsaved edits; this changes the object even when nothing is
        ' saved.
        ErrorsClear()
        If BusinessObject Is Nothing Then Return New MethodResult(Interfaces.IMethodResult.MethodResultStatus.ObjectReferenceNotSet, "Business Object not set.")
        GetUIData()
        Dim validateResults As List(Of Interfaces.IValidateRecordResult) = BusinessObject.ValidateRecord
        AddErrorsToUI(validateResults)
        ' Any validation result counts as failure; an empty list gives Passed.
        If validateResults.Count > 0 Then
            Return New MethodResult(validateResults)
        Else
            Return New MethodResult(Interfaces.IMethodResult.MethodResultStatus.Passed)
        End If
    End Function

    ''' <summary>
    ''' Each control is paired with the property name that both this form and the business object
    ''' use for its value.
    ''' </summary>
    Private Sub DataBoundControlsInit()
        AddDataBoundControl(TxtPanelName, "PanelName")
        AddDataBoundControl(CmbStatisticId, "StatisticId")
        AddDataBoundControl(CmbStatisticCanvasLayoutId, "StatisticCanvasLayoutId")
        AddDataBoundControl(ChkPinned, "Pinned")
    End Sub

    ''' <summary>
    ''' This fires for programmatic changes too, including SetUIData during OpenRecord, which is why
    ''' OpenRecord calls DirtyReset afterwards.
    ''' </summary>
    Private Sub TxtPanelName_EditValueChanged(sender As Object, e As EventArgs) Handles TxtPanelName.EditValueChanged
        Try
            DirtyChanged()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub
    ''' <summary>
    ''' Leaving any one control reruns validation for the whole record and refreshes every error
    ''' marker; the result is not used here.
    ''' </summary>
    Private Sub TxtPanelName_Validated(sender As Object, e As EventArgs) Handles TxtPanelName.Validated
        UIHasErrors()
    End Sub

    Private Sub CmbStatisticId_EditValueChanged(sender As Object, e As EventArgs) Handles CmbStatisticId.EditValueChanged
        Try
            DirtyChanged()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub
    Private Sub CmbStatisticId_Validated(sender As Object, e As EventArgs) Handles CmbStatisticId.Validated
        UIHasErrors()
    End Sub

    Private Sub CmbStatisticCanvasLayoutId_EditValueChanged(sender As Object, e As EventArgs) Handles CmbStatisticCanvasLayoutId.EditValueChanged
        Try
            DirtyChanged()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub
    Private Sub CmbStatisticCanvasLayoutId_Validated(sender As Object, e As EventArgs) Handles CmbStatisticCanvasLayoutId.Validated
        UIHasErrors()
    End Sub

    Private Sub ChkPinned_EditValueChanged(sender As Object, e As EventArgs) Handles ChkPinned.EditValueChanged
        Try
            DirtyChanged()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub
    Private Sub ChkPinned_Validated(sender As Object, e As EventArgs) Handles ChkPinned.Validated
        UIHasErrors()
    End Sub

    Private Sub XtraTabCtrlBase_SelectedPageChanged(sender As Object, e As DevExpress.XtraTab.TabPageChangedEventArgs) Handles XtraTabCtrlBase.SelectedPageChanged
        Try
            BaseTabsRefresh()
        Catch ex As Exception
            mSysArgs.ShowErr(Name & "." & System.Reflection.MethodInfo.GetCurrentMethod().Name, ex)
        End Try
    End Sub
    ''' <summary>
    ''' The selected tab page is read only while the base tab control is shown.
    ''' </summary>
    Private Sub BaseTabsRefresh()
        If ShowBaseTabControl Then
            Dim strTabName As String = XtraTabCtrlBase.SelectedTabPage.Name
        End If
    End Sub
    Private Sub BaseTabsClose()
    End Sub

#End Region 'Public Methods

#Region " Private Methods "

    ''' <summary>
    ''' While the record is new, any object event first resets CreatedDateTime to the current time.
    ''' </summary>
    Private Sub objObjectEvents_evtObjectChanged(ObjectType As String, Action As zalbeRexAction, Values As Object) Handles objObjectEvents.evtObjectChanged
        Try
            If IsNew() Then CreatedDateTime = Now()
            Select Case ObjectType
                Case "StatisticCanvasLayoutToPanel"
                    Select Case Action
                        Case zalbeRexAction.actDeleteObject
                            ' A list payload is read as List(Of Integer); any other list type
                            ' fails the cast and is reported by the Catch below. The form closes
                            ' if one of the deleted ids equals its Id.
                            If TypeOf Values Is IList Then
                                Dim intValue As Integer
                                For Each intValue In DirectCast(Values, List(Of Integer))
                                    If mKeyValue.Equals(intValue) Then
                                        Me.Close()
                                        Exit Sub
                                    End If
                                Next
                            Else
                                ' A single boxed id is converted to Integer, so a boxed 5 is
                                ' compared as 5.
                                Dim intValue As Integer = Values
                                If mKeyValue.Equals(intValue) Then
                                    Me.Close()
                                    Exit Sub
                                End If
                            End If
                        Case zalbeRexAction.actDataReady
                            ' A data-ready event for this type closes the form whatever its Id.
                            Me.Close()
                            Exit Sub
                    End Select
                Case "Statistic"
                    ' Reloads the combo so changed Statistic records show up in the list.
                    StatisticIdControlLoad()
                Case "StatisticCanvasLayout"
                    StatisticCanvasLayoutIdControlLoad()
            End Select
        Catch ex As Exception
            mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & System.Reflection.MethodInfo.GetCurrentMethod().Name, ex)
        End Try
    End Sub
    Private Sub objObjectEvents_evtSendMessage(msgId As Long, Message As Object) Handles objObjectEvents.evtSendMessage

    End Sub
    Private Sub FirstFocusSet()
        ' Moves focus only if it has not been set before.
        FirstFocusSet(False)
    End Sub
    Private Function FormIsValid() As Interfaces.IMethodResult
        If BusinessObject Is Nothing Then
            Return New MethodResult(Interfaces.IMethodResult.MethodResultStatus.ObjectReferenceNotSet, "Business Object not set.")
        End If
        ' UIHasErrors also copies the control values into the business object before validating.
        Return UIHasErrors()
    End Function

    Private Sub GetUIData()
        With BusinessObject
            ' The form-held ConcurTimeStamp is written back too, but CreatedDateTime is not.
            .PanelName = PanelName
            .StatisticId = StatisticId
            .StatisticCanvasLayoutId = StatisticCanvasLayoutId
            .Pinned = Pinned
            .ConcurTimeStamp = ConcurTimeStamp
        End With
    End Sub
    Private Sub SetUIData()
        With BusinessObject
            ' Each assignment goes through the form's property setters, raising EditValueChanged
            ' and DirtyChanged; an empty panel name becomes "".
            PanelName = .PanelName
            StatisticId = .StatisticId
            StatisticCanvasLayoutId = .StatisticCanvasLayoutId
            Pinned = .Pinned

            CreatedDateTime = .CreatedDateTime
            ConcurTimeStamp = .ConcurTimeStamp
        End With
    End Sub

#End Region 'Private Methods

End Class
