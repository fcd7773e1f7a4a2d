' An edit form for a single StatisticCanvasLayout record that binds a user combo and a layout memo
' to the business object and shows a tab holding a grid of layout-to-panel child rows. Data comes
' in through OpenRecord and SetUIData and goes back out through GetUIData and the business
' object's SaveRecord, while UIHasErrors validates by first copying the UI values into the object.
' Id, OldId and ConcurTimeStamp carry the key and concurrency token from open to save, and a
' changed Id raises IdChanged, which refreshes the child tab. The constructors must reach
' NewCommon so that mSysArgs and DataObject are set before OpenRecord runs. Object-change
' notifications close the form when its record is deleted and reload the user list when users
' change.
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid
Imports DevExpress.XtraTab
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports Torvovia.WinUI.BaseForms

Public Class StatisticCanvasLayoutEdit
    Inherits Torvovia.WinUI.BaseForms.BaseEditForm
#Region " Event Handlers "

    ''' <summary>
    ''' AddNew replaces the record only when CanIMoveOn allows it, so unsaved changes can stop the
    ''' add. The cancel flag is never set here.
    ''' </summary>
    Private Sub StatisticCanvasLayoutEdit_AddButtonClicked(ByRef cancel As Boolean) Handles Me.AddButtonClicked
        AddNew()
    End Sub

    ''' <summary>
    ''' The form closes only when SaveRecord returns True and SaveClosesForm is set. A False return
    ''' keeps the form open, and SaveRecord has already shown the error.
    ''' </summary>
    Private Sub StatisticCanvasLayoutEdit_SaveButtonClicked(ByRef cancel As Boolean) Handles Me.SaveButtonClicked
        Try
            If Not SaveRecord() Then Return
            If SaveClosesForm Then Close()
        Catch ex As Exception
            mSysArgs.ShowErr(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    Private Sub StatisticCanvasLayoutEdit_CancelButtonClicked(ByRef cancel As Boolean) Handles Me.CancelButtonClicked
        Try
            Close()
        Catch ex As Exception
            mSysArgs.ShowErr(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    ''' <summary>
    ''' The id arrives as Object and is converted with CInt. The cancel flag becomes True whenever
    ''' OpenRecord reports failure.
    ''' </summary>
    Private Sub StatisticCanvasLayoutEdit_DoOpenRecord(ByVal id As Object, ByRef cancel As Boolean) Handles Me.DoOpenRecord
        cancel = Not OpenRecord(CInt(id))
    End Sub

    Private Sub StatisticCanvasLayoutEdit_DoSaveRecord(ByRef cancel As Boolean) Handles Me.DoSaveRecord
        Try
            cancel = Not SaveRecord()
        Catch ex As Exception
            mSysArgs.ShowErr(System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    ''' <summary>
    ''' If loading the icon fails, the error is swallowed and the form keeps its default icon.
    ''' </summary>
    Private Sub StatisticCanvasLayoutEdit_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            Me.Icon = ObjectImageManager.IconFromBitmap(CType(ObjectImageManager.LoadObjectImage(GetType(StatisticCanvasLayout).Name), Bitmap))
        Catch
        End Try
    End Sub

    Private Sub StatisticCanvasLayoutEdit_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Try
            FirstFocusSet(True)
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' This fires from the Id setter only when the key really changes. Reopening the same id does
    ''' not refresh the tab through this handler, which is why OpenForm calls BaseTabsRefresh
    ''' itself.
    ''' </summary>
    Private Sub StatisticCanvasLayoutEdit_IdChanged(ByVal value As Object) Handles Me.IdChanged
        Try
            BaseTabsRefresh()
        Catch ex As Exception
            mSysArgs.ShowErr(Name & "." & System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    ''' <summary>
    ''' When CanIMoveOn returns False, the close is cancelled and FormClosingCancel records that for
    ''' the base form. The child grid is closed only when the close goes ahead.
    ''' </summary>
    Private Sub StatisticCanvasLayoutEdit_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            If Not CanIMoveOn() Then
                FormClosingCancel = True
                e.Cancel = True
            Else
                e.Cancel = False
                BaseTabsClose()
            End If
        Catch ex As Exception
            mSysArgs.ShowErr(Name & "." & System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
        End Try
    End Sub

#End Region

#Region " NEW "
    ''' <summary>
    ''' Every constructor chain calls InitializeComponent before NewCommon, because NewCommon
    ''' registers controls that must already exist. The parameterless form uses the shared
    ''' SysArgsCommon.
    ''' </summary>
    Public Sub New()
        Me.New(BaseBusinessClass.SysArgsCommon, Nothing)
    End Sub
    Public Sub New(ByVal sysArgs As ISystemArguments)
        Me.New(sysArgs, Nothing)
    End Sub
    Public Sub New(ByVal sysArgs As ISystemArguments, listSource As IFormListHelper)
        MyBase.New()
        InitializeComponent()
        NewCommon(sysArgs, listSource)
    End Sub
    Public Sub New(ByVal businessObject As StatisticCanvasLayout)
        Me.New(businessObject, Nothing)
    End Sub
    ''' <summary>
    ''' A Nothing business object throws ArgumentNullException before its SysArgs is read.
    ''' </summary>
    Public Sub New(ByVal businessObject As StatisticCanvasLayout, listSource As IFormListHelper)
        MyBase.New()
        InitializeComponent()
        If IsNothing(businessObject) Then Throw New System.ArgumentNullException("businessObject", "businessObject is null.")
        NewCommon(businessObject.SysArgs, listSource)
    End Sub
    ''' <summary>
    ''' Rejects a Nothing sysArgs and creates a fresh StatisticCanvasLayout only when DataObject is
    ''' unset. It then registers the bound controls and adds the form to Application.Forms, and
    ''' FormClosed removes it again.
    ''' </summary>
    Private Sub NewCommon(ByVal sysArgs As ISystemArguments, listSource As IFormListHelper)
        If IsNothing(sysArgs) Then Throw New System.ArgumentNullException("sysArgs", "sysArgs is null.")
        mSysArgs = sysArgs
        If IsNothing(DataObject) Then
            DataObject = New StatisticCanvasLayout(sysArgs)
        End If

        DataBoundControlsInit()
        Application.Forms.Add(Me)
    End Sub
    ''' <summary>
    ''' Clears the event source, list helper and system arguments and unregisters the form. Any
    ''' handler that later uses mSysArgs on this closed form would find Nothing.
    ''' </summary>
    Private Sub StatisticCanvasLayoutEdit_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        objObjectEvents = Nothing
        mListSource = Nothing
        mSysArgs = Nothing
        Application.Forms.Remove(Me)
    End Sub
#End Region

#Region " Exposed Methods and Properties "
    Public Event IdChanged(ByVal value As Object)

    ''' <summary>
    ''' Returns Nothing when DataObject holds some other type, which is why IsNew and UIHasErrors
    ''' test for Nothing first.
    ''' </summary>
    <System.ComponentModel.Browsable(False)>
    Public Property BusinessObject As StatisticCanvasLayout
        Get
            If TypeOf DataObject Is StatisticCanvasLayout Then
                Return DirectCast(DataObject, StatisticCanvasLayout)
            Else
                Return Nothing
            End If
        End Get
        Set(value As StatisticCanvasLayout)
            DataObject = value
        End Set
    End Property

    <System.ComponentModel.Browsable(False)>
    Public Property MessageID() As Integer
        Get
            Return mnMessageID
        End Get
        Set(ByVal Value As Integer)
            mnMessageID = Value
        End Set
    End Property

    ''' <summary>
    ''' The comparison uses Object.Equals, so Nothing compares correctly. For example, setting 5
    ''' when the key is already 5 raises nothing, while going from 0 to 7 raises IdChanged(7).
    ''' </summary>
    Public Overrides Property Id() As Object
        Get
            Return mKeyValue
        End Get
        Set(ByVal Value As Object)
            Dim blnUpdate As Boolean = Not Object.Equals(mKeyValue, Value)
            mKeyValue = Value
            If blnUpdate Then RaiseEvent IdChanged(Value)
        End Set
    End Property

    ''' <summary>
    ''' The combo's EditValue is converted with CType. An empty combo (Nothing) becomes 0, which
    ''' AppUser treats as a new record.
    ''' </summary>
    Public Property AppUserId As System.Int32
        Get
            Return CType(CmbAppUserId.EditValue, System.Int32)
        End Get
        Set(ByVal Value As System.Int32)
            CmbAppUserId.EditValue = Value
        End Set
    End Property
    ''' <summary>
    ''' Keeps a cached AppUser in step with the combo. The cache is created on first use, and when
    ''' its ID differs from AppUserId it either starts a new record (id 0) or opens that id. For
    ''' example, with combo 12 and cached ID 0, OpenRecord(12) runs. On failure the cache is cleared
    ''' and an ApplicationException is thrown carrying the error text.
    ''' </summary>
    Public ReadOnly Property AppUser As Torvovia.Core.AppUser
        Get
            If mAppUser Is Nothing Then
                mAppUser = New Torvovia.Core.AppUser(mSysArgs)
                mAppUser.AddNew()
            End If
            With mAppUser
                If CInt(.ID) <> AppUserId Then
                    If AppUserId = 0 Then
                        .AddNew()
                    Else
                        Dim methResult As IMethodResult = .OpenRecord(AppUserId)
                        If methResult.Result <> IMethodResult.MethodResultStatus.Success Then
                            mAppUser = Nothing
                            Throw New System.ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & methResult.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return mAppUser
        End Get
    End Property
    ''' <summary>
    ''' CreatedDateTime is passed to the list loader, so OpenRecord sets it before calling
    ''' LoadListControls.
    ''' </summary>
    Private Sub AppUserIdControlLoad()
        ControlLoadsModule.CmbAppUserIdLoad(mSysArgs, CmbAppUserId, Torvovia.Interfaces.Constants.addItemIndex.Insert, CreatedDateTime)
    End Sub
    ''' <summary>
    ''' The getter returns an empty string if the conversion throws. The setter stores an empty
    ''' string for Nothing, so this setter never puts Nothing into the memo.
    ''' </summary>
    Public Property LayoutData As System.String
        Get
            Try
                Return CType(MEdtLayout.EditValue, System.String)
            Catch
                Return ""
            End Try
        End Get
        Set(ByVal Value As System.String)
            If String.IsNullOrEmpty(Value) Then
                MEdtLayout.EditValue = ""
            Else
                MEdtLayout.EditValue = Value
            End If
        End Set
    End Property
    Private mdteCreatedDateTime As Date

    Public Property CreatedDateTime As Date
        Get
            Return mdteCreatedDateTime
        End Get
        Set(ByVal Value As Date)
            mdteCreatedDateTime = Value
        End Set
    End Property
    Private mAppUser As Torvovia.Core.AppUser
    ''' <summary>
    ''' The concurrency token is taken from the business object at open and after save, and
    ''' GetUIData writes it back. The save therefore carries the version the user loaded.
    ''' </summary>
    Private mwConcurTimeStamp As Byte()

    Public Property ConcurTimeStamp As Byte()
        Get
            Return mwConcurTimeStamp
        End Get
        Set(ByVal Value As Byte())
            mwConcurTimeStamp = Value
        End Set
    End Property

    ''' <summary>
    ''' Holds the key the record was opened with, and SaveRecord reloads the existing record by this
    ''' value before applying UI values.
    ''' </summary>
    Public Property OldId() As Object
        Get
            Return mOldKeyValue
        End Get
        Set(ByVal Value As Object)
            mOldKeyValue = Value
        End Set
    End Property

    Public Sub LoadListControls()
        AppUserIdControlLoad()
    End Sub

    Public Sub OpenForm(ByVal id As Integer)
        OpenForm(id, New List(Of Torvovia.WinUI.DefaultValue))
    End Sub

    ''' <summary>
    ''' On success, refreshes the tab and shows the form non-modally. On failure, closes and
    ''' disposes it, so the caller must not use the instance afterwards.
    ''' </summary>
    Public Sub OpenForm(ByVal id As Integer, ByVal defaultValues As List(Of DefaultValue))
        Me.DefaultValues = defaultValues
        If OpenRecord(id) Then
            BaseTabsRefresh()
            Show()
        Else
            Close()
            Dispose()
        End If
    End Sub

    Public Sub AddNew()
        If CanIMoveOn() AndAlso OpenRecord(0) Then
            DirtyReset()
            FirstFocusSet(True)
        End If
    End Sub

    ''' <summary>
    ''' A value of 0 starts a new record. Any other value loads from the business object, and on
    ''' failure the state is set to NoRecord, the error is shown and False is returned without
    ''' touching the UI. The later steps are ordered so that CreatedDateTime is set before the lists
    ''' load, defaults apply only to new records, and validation marks errors last.
    ''' </summary>
    Public Function OpenRecord(ByVal value As Integer) As Boolean
        If DataObject Is Nothing Then Throw New System.NullReferenceException("DataObject is not set, call Init first!")
        If value = 0 Then
            DataObject.AddNew()
            BaseEditRecordState = BaseEditForm.BaseEditRecordStateIndex.NewRecord
        Else
            Dim methResult As IMethodResult = BusinessObject.OpenRecord(value)
            If methResult.Result = IMethodResult.MethodResultStatus.Success Then
                BaseEditRecordState = BaseEditForm.BaseEditRecordStateIndex.ExistingRecord
            Else
                BaseEditRecordState = BaseEditForm.BaseEditRecordStateIndex.NoRecord
                mSysArgs.ShowErr(Me, methResult)
                Return False
            End If
        End If
        CreatedDateTime = BusinessObject.CreatedDateTime

        LoadListControls()
        SetUIData()
        If BaseEditRecordState = BaseEditForm.BaseEditRecordStateIndex.NewRecord Then ApplyDefaultValues(Me)
        ' Setting Id can raise IdChanged and refresh the child tab, which reads Id, so the key is
        ' assigned only after the record data is in place.
        Id = value
        OldId = value
        ' SetUIData fires the EditValueChanged handlers, which mark the form dirty, so the dirty
        ' state is reset afterwards.
        DirtyReset()
        UIHasErrors()
        Return True
    End Function

    Public Overrides Function IsNew() As Boolean
        If BusinessObject Is Nothing Then
            Return False
        Else
            Return BusinessObject.IsNew
        End If
    End Function

    ''' <summary>
    ''' Validation runs first, and any failure shows the error and returns False before the business
    ''' object is touched.
    ''' </summary>
    Public Overrides Function SaveRecord() As Boolean
        Dim methResult As IMethodResult = FormIsValid()
        If methResult.Result <> IMethodResult.MethodResultStatus.Success Then
            mSysArgs.ShowErr(Me, methResult)
            Return False
        End If
        With BusinessObject
            Dim blnNewRecord As Boolean = .IsNew
            ' An existing record is reloaded by OldId so that the UI values are applied to fresh
            ' data. GetUIData then restores the token the user loaded, so a concurrent change
            ' surfaces as BreakConcurrency.
            If Not .IsNew Then
                methResult = .OpenRecord(OldId)
                If methResult.Result <> IMethodResult.MethodResultStatus.Success Then
                    mSysArgs.ShowErr(Me, methResult)
                    Return False
                End If 'Madesure existing record is loaded else exit
            End If

            GetUIData()
            ' Nothing is written when the copied values leave the object unchanged, though the
            ' child grid below is still saved.
            If .HasChanges Then
                methResult = .SaveRecord
                Select Case methResult.Result
                    Case IMethodResult.MethodResultStatus.BreakConcurrency
                        mSysArgs.ShowErr(Me, methResult)
                        Return False

                    ' The user is asked whether to reopen. OK opens a second form on the same Id,
                    ' and this save returns False either way.
                    Case IMethodResult.MethodResultStatus.ReopenThisRecord
                        Dim dlgResult As System.Windows.Forms.DialogResult = MessageBoxShow(String.Format("{0}{1}Re-open this record now?", methResult.ErrorMessage, vbCrLf), Text, Windows.Forms.MessageBoxButtons.OKCancel, Windows.Forms.MessageBoxIcon.Question)
                        If dlgResult = DialogResult.OK Then
                            ' The record opens in a second form, and this save returns False.
                            With New StatisticCanvasLayoutEdit(mSysArgs)
                                .OpenForm(CInt(Id))
                                .Text = "Re-opened: " & .Text
                            End With
                        End If
                        Return False

                    Case IMethodResult.MethodResultStatus.Success 'Save has succeeded
                    Case Else
                        mSysArgs.ShowErr(Me, methResult)
                        Return False
                End Select
                ' The flag is held around the Id change because IdChanged leads to
                ' TabPageStatisticCanvasLayoutToPanelRefresh, which skips reloading an editable
                ' grid while it is set. Pending grid edits are therefore kept for the save below.
                SavingParentRecord = True
                Id = .ID
                ' After an insert, the new key is kept for later saves. For example, Id goes from
                ' 0 to 41 and OldId becomes 41.
                OldId = CInt(Id)
                ConcurTimeStamp = .ConcurTimeStamp
                BaseEditRecordState = BaseEditForm.BaseEditRecordStateIndex.ExistingRecord
                SavingParentRecord = False
            End If

            ' Child rows are saved after the parent so that a newly inserted parent key exists,
            ' and PopulateParentKeyColumnData stamps that key into the rows. A failed grid save
            ' returns False even though the parent is already stored.
            If ShowBaseTabControl() Then
                Dim strT As String = String.Empty
                With StatisticCanvasLayoutToPanelListControl1
                    If .GridEditable And .HasChanges Then
                        .PopulateParentKeyColumnData(Id)
                        If Not .HandleGridSave Then
                            Return False
                        End If
                    End If
                End With
            End If

            DirtyReset()
        End With

        ' A message is sent only when MessageID is nonzero and ObjectEvents is set, with the key
        ' passed as text.
        If Not mnMessageID = 0 Then
            If Not BusinessObject.SysArgs.ObjectEvents Is Nothing Then
                BusinessObject.SysArgs.ObjectEvents.SendMessage(CLng(mnMessageID), Id.ToString)
            End If
        End If
        Return True
    End Function

    ''' <summary>
    ''' Focuses the user combo only once unless override is True. Focus errors are ignored.
    ''' </summary>
    Public Sub FirstFocusSet(ByVal override As Boolean)
        Try
            If Not mbFirstFocusSet Or override Then
                mbFirstFocusSet = True
                CmbAppUserId.Focus()
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Clears the shown errors and copies the UI into the business object before validating, so
    ''' even a Validated event updates the object's values. It returns the error list as a result
    ''' when there is at least one error.
    ''' </summary>
    Public Function UIHasErrors() As IMethodResult
        Me.ErrorsClear()
        If BusinessObject Is Nothing Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Error, "Business Object not set.")
        End If

        Dim lstErrors As List(Of IValidateRecordResult)
        GetUIData()
        lstErrors = BusinessObject.ValidateRecord

        Me.AddErrorsToUI(lstErrors)
        If lstErrors.Count > 0 Then
            Return New MethodResult(lstErrors)
        Else
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End If
    End Function

#End Region

#Region " UI Data Bound Controls - Initialisation "

    ''' <summary>
    ''' Pairs each control with a business-object property name for the base form's binding and
    ''' error display.
    ''' </summary>
    Private Sub DataBoundControlsInit()
        AddDataBoundControl(CmbAppUserId, "AppUserId")
        AddDataBoundControl(MEdtLayout, "Layout")
    End Sub

    Private mbFirstFocusSet As Boolean
    Private mListSource As IFormListHelper
    Private mKeyValue As Object
    Private mOldKeyValue As Object
    Private mnMessageID As Integer

    ''' <summary>
    ''' Any edit marks the form dirty, which CanIMoveOn and the child EditRecord handler consult.
    ''' </summary>
    Private Sub CmbAppUserId_EditValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbAppUserId.EditValueChanged
        Try
            DirtyChanged()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub
    ''' <summary>
    ''' Leaving the control reruns full validation, which also copies the UI into the business
    ''' object.
    ''' </summary>
    Private Sub CmbAppUserId_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbAppUserId.Validated
        UIHasErrors()
    End Sub
    Private Sub MEdtLayout_EditValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MEdtLayout.EditValueChanged
        Try
            DirtyChanged()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub
    Private Sub MEdtLayout_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MEdtLayout.Validated
        UIHasErrors()
    End Sub
#End Region

#Region " Add Tabs Code    "

    Private Sub XtraTabCtrlBase_SelectedPageChanged(ByVal sender As Object, ByVal e As TabPageChangedEventArgs) Handles XtraTabCtrlBase.SelectedPageChanged
        Try
            BaseTabsRefresh()
        Catch ex As Exception
            mSysArgs.ShowErr(Name & "." & System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
        End Try
    End Sub
    ''' <summary>
    ''' Refreshes only when the tab control is shown and the child page is the selected one.
    ''' </summary>
    Private Sub BaseTabsRefresh()
        If Not ShowBaseTabControl() Then Exit Sub
        If XtraTabCtrlBase.SelectedTabPage.Name = XtraTabPage1.Name Then TabPageStatisticCanvasLayoutToPanelRefresh()
    End Sub
    Private Sub BaseTabsClose()
        StatisticCanvasLayoutToPanelListControl1.Close()
    End Sub

    Private mStatisticCanvasLayoutToPanelListControlInitialized As Boolean
    ''' <summary>
    ''' Initializes the list control once. An unsaved record (Id 0) gets -1 instead of 0. Otherwise
    ''' a changed key is assigned, and an unchanged key just reloads; for example, Id 7 with the
    ''' control already at 7 calls RefreshData, while -1 is replaced by 7.
    ''' </summary>
    Private Sub TabPageStatisticCanvasLayoutToPanelRefresh()
        With StatisticCanvasLayoutToPanelListControl1
            If .GridEditable And SavingParentRecord Then Exit Sub
            If Not mStatisticCanvasLayoutToPanelListControlInitialized Then
                .Init(mSysArgs)
                .ParentKeyColumnName = "StatisticCanvasLayoutId"
                mStatisticCanvasLayoutToPanelListControlInitialized = True
            End If
            If Id.Equals(0) Then
                .StatisticCanvasLayoutId = -1
            Else
                If Not (CType(.StatisticCanvasLayoutId, System.Int32)).Equals(Id) Then
                    .StatisticCanvasLayoutId = CType(Id, System.Int32)
                Else
                    .RefreshData()
                End If
            End If
        End With

    End Sub


    ''' <summary>
    ''' Grid edits mark the parent form dirty, so closing or adding asks first.
    ''' </summary>
    Private Sub StatisticCanvasLayoutToPanelListControl1_CellValueChanged(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.CellValueChangedEventArgs) Handles StatisticCanvasLayoutToPanelListControl1.CellValueChanged
        DirtyChanged()
    End Sub

    ''' <summary>
    ''' Before a child row is edited, a dirty or new parent is saved so the child gets a real parent
    ''' key. Handled is True when that save fails and False when it succeeds, and a clean existing
    ''' record leaves it untouched.
    ''' </summary>
    Private Sub StatisticCanvasLayoutToPanelControl1_EditRecord(ByVal sender As Object, ByVal e As EditRecordArguments) Handles StatisticCanvasLayoutToPanelListControl1.EditRecord
        If Me.IsDirty Or BusinessObject.IsNew Then
            If SaveRecord() Then
                e.Handled = False
            Else
                e.Handled = True
            End If
        End If
    End Sub
#End Region

    ''' <summary>
    ''' For a deleted StatisticCanvasLayout, the form closes if its key is among the deleted ids,
    ''' whether a list or a single integer arrives. RemoveAll always closes, Updated is ignored, and
    ''' AppUser changes reload the combo. While the record is new, each notification also resets
    ''' CreatedDateTime to Now, which the user list load receives.
    ''' </summary>
    Private Sub objObjectEvents_evtObjectChanged(ByVal ObjectType As String, ByVal Action As IObjectEvents.zalbeRexAction, ByVal Values As Object) Handles objObjectEvents.evtObjectChanged
        Try
            If IsNew() Then CreatedDateTime = Now
            Select Case ObjectType
                Case "StatisticCanvasLayout"

                    Select Case Action
                        Case IObjectEvents.zalbeRexAction.Updated
                        Case IObjectEvents.zalbeRexAction.Deleted
                            If TypeOf Values Is IList Then
                                For Each res As Integer In DirectCast(Values, List(Of Integer))
                                    If mKeyValue.Equals(res) Then
                                        Me.Close()
                                        Exit Sub
                                    End If
                                Next
                            Else
                                Dim res As Integer = CType(Values, Integer)
                                If mKeyValue.Equals(res) Then
                                    Me.Close()
                                End If
                            End If
                        Case IObjectEvents.zalbeRexAction.RemoveAll
                            Me.Close()
                    End Select

                Case "AppUser"
                    AppUserIdControlLoad()
            End Select
        Catch ex As Exception
            mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & System.Reflection.MethodBase.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    Private Sub objObjectEvents_evtSendMessage(ByVal MessageId As Long, ByVal Message As Object) Handles objObjectEvents.evtSendMessage
    End Sub

    Private Sub FirstFocusSet()
        FirstFocusSet(False)
    End Sub

    ''' <summary>
    ''' Guards against a missing business object before delegating to UIHasErrors.
    ''' </summary>
    Private Function FormIsValid() As IMethodResult
        If BusinessObject Is Nothing Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Error, "Business Object not set.")
        End If
        Return UIHasErrors()
    End Function

    ''' <summary>
    ''' Copies the user, layout and token into the business object, but CreatedDateTime is not
    ''' written back.
    ''' </summary>
    Private Sub GetUIData()
        With BusinessObject
            .AppUserId = AppUserId
            .Layout = LayoutData
            .ConcurTimeStamp = ConcurTimeStamp
        End With
    End Sub
    ''' <summary>
    ''' Copies the business object's values into the controls and fields, the reverse of GetUIData.
    ''' </summary>
    Private Sub SetUIData()
        With BusinessObject
            AppUserId = .AppUserId
            LayoutData = .Layout
            CreatedDateTime = .CreatedDateTime
            ConcurTimeStamp = .ConcurTimeStamp
        End With
    End Sub
End Class
