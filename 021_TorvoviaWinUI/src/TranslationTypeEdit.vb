Imports DevExpress.XtraEditors

''' <summary>
''' Edit form for one TranslationType record. The header fields are copied to and from the business
''' object by SetUiData and GetUiData. The translation-text grid on the tab is saved only after the
''' parent record is saved.
''' </summary>
Public Class TranslationTypeEdit : Inherits BaseForms.BaseEditForm

    'This event must always exist
    Private Sub TranslationTypeEdit_AddButtonClicked(ByRef cancel As Boolean) Handles MyBase.AddButtonClicked
        AddNew()
    End Sub

    'This event must always exist
    Private Sub TranslationTypeEdit_SaveButtonClicked(ByRef cancel As Boolean) Handles MyBase.SaveButtonClicked
        Try
            ' A failed save keeps the form open. SaveRecord has already reported why.
            If SaveRecord() = False Then Return
            If SaveClosesForm Then
                Close()
            End If
        Catch ex As Exception
            mSysArgs.ShowErr(System.Reflection.MethodBase.GetCurrentMethod().Name, ex)
        End Try
    End Sub

    'This event must always exist
    Private Sub TranslationTypeEdit_CancelButtonClicked(ByRef cancel As Boolean) Handles MyBase.CancelButtonClicked
        Try
            Close()
        Catch ex As Exception
            mSysArgs.ShowErr(System.Reflection.MethodBase.GetCurrentMethod().Name, ex)
        End Try
    End Sub

    'This event must always exist
    Private Sub TranslationTypeEdit_DoOpenRecord(recordId As Object, ByRef cancel As Boolean) Handles MyBase.DoOpenRecord
        ' cancel is True when the record could not be opened. OpenRecord has already shown the
        ' error.
        cancel = (Not OpenRecord(CInt(recordId)))
    End Sub

    'This event must always exist
    Private Sub TranslationTypeEdit_DoSaveRecord(ByRef cancel As Boolean) Handles MyBase.DoSaveRecord
        Try
            cancel = (Not SaveRecord())
        Catch ex As Exception
            mSysArgs.ShowErr(System.Reflection.MethodBase.GetCurrentMethod().Name, ex)
        End Try
    End Sub

    'This event is used to set the form icon
    Private Sub TranslationTypeEdit_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        Try
            ' If the icon cannot be built, the error is ignored and the designer icon stays.
            Using bmp As Drawing.Bitmap = DirectCast(ObjectImageManager.LoadObjectImage(GetType(Core.TranslationType).Name), Drawing.Bitmap)
                Me.Icon = ObjectImageManager.IconFromBitmap(bmp)
            End Using
        Catch
        End Try
    End Sub

    'This event, used to initially set the focus 'Must' have this code in it
    Private Sub TranslationTypeEdit_Shown(sender As Object, e As System.EventArgs) Handles Me.Shown
        Try
            FirstFocusSet(True)
        Catch
        End Try
    End Sub

    'This event is raised whenever Id is changed, but only if the value changes
    Private Sub TranslationTypeEdit_IdChanged(value As Object) Handles Me.IdChanged
        Try
            BaseTabsRefresh()
        Catch ex As Exception
            mSysArgs.ShowErr(Me.Name & "." & System.Reflection.MethodBase.GetCurrentMethod().Name, ex)
        End Try
    End Sub


    'ALWAYS USE THIS FORM CLOSING
    Private Sub TranslationTypeEdit_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            ' BaseTabsClose runs only when the close goes ahead, so the list control stays open if
            ' the user keeps the form.
            If CanIMoveOn() = False Then
                FormClosingCancel = True
                e.Cancel = True
                Return
            Else
                e.Cancel = False
                BaseTabsClose()
            End If
        Catch ex As Exception
            mSysArgs.ShowErr(Me.Name & "." & System.Reflection.MethodBase.GetCurrentMethod().Name, ex)
        End Try
    End Sub

#Region "Standard code"

    Public Sub New()
        ' With no arguments, the shared SysArgsCommon is used.
        Me.New(Core.BaseBusinessClass.SysArgsCommon, Nothing)
    End Sub

    Public Sub New(ByVal sysArgs As Interfaces.ISystemArguments)
        Me.New(sysArgs, Nothing)
    End Sub

    Public Sub New(ByVal businessObject As Core.TranslationType)
        Me.New(businessObject, Nothing)
    End Sub

    Public Sub New(ByVal sysArgs As Interfaces.ISystemArguments, ByVal listSource As IFormListHelper)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        NewCommon(sysArgs, listSource)
    End Sub

    Public Sub New(ByVal businessObject As Core.TranslationType, ByVal listSource As IFormListHelper)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        If businessObject Is Nothing Then
            ' Checked before businessObject.SysArgs is read below.
            Throw New ArgumentNullException("businessObject", "businessObject is null.")
        End If

        DataObject = businessObject
        NewCommon(businessObject.SysArgs, listSource)
    End Sub

    Private Sub NewCommon(ByVal sysArgs As Interfaces.ISystemArguments, ByVal listSource As IFormListHelper)
        If sysArgs Is Nothing Then
            ' Every handler reports through mSysArgs, so it must not be Nothing.
            Throw New ArgumentNullException("sysArgs", "sysArgs is null.")
        End If
        mSysArgs = sysArgs
        mListSource = listSource

        ' A new TranslationType is created only when no DataObject exists yet.
        If DataObject Is Nothing Then
            DataObject = New Core.TranslationType(sysArgs)
        End If

        TranslationTextListControl1.AllowMultiSelect = True
        TranslationTextListControl1.ShowRecordNavigation = True
        TranslationTextListControl1.ShowAutoFilterRow = True

        ' This call will complete binding of controls to the BindingSource
        DataBoundControlsInit()
        ' Paired with Application.Forms.Remove in FormClosed.
        Application.Forms.Add(Me)
    End Sub

    Private Sub TranslationTypeEdit_FormClosed(ByVal sender As Object, ByVal e As FormClosedEventArgs) Handles Me.FormClosed
        'Remove handlers - we don't want any more activity as we are closing
        objObjectEvents = Nothing
        ' objObjectEvents is cleared first, so no event arrives after mSysArgs is cleared.
        ' Handlers that call mSysArgs.ShowErr would fail once it is Nothing.
        mListSource = Nothing
        mSysArgs = Nothing
        Application.Forms.Remove(Me)
    End Sub

    Private mListSource As IFormListHelper
    Private mbFirstFocusSet As Boolean
#End Region

#Region "Public"

    Public Event IdChanged(value As Object)

    <ComponentModel.Browsable(False)>
    Public Property BusinessObject() As Core.TranslationType
        Get
            ' Returns Nothing when DataObject holds any other type.
            If TypeOf DataObject Is Core.TranslationType Then
                Return (CType(DataObject, Core.TranslationType))
            End If
            Return Nothing
        End Get
        Set(ByVal value As Core.TranslationType)
            DataObject = value
        End Set
    End Property

    Private mnMessageId As Integer
    <ComponentModel.Browsable(False)>
    Public Property MessageId() As Integer
        Get
            Return mnMessageId
        End Get
        Set(ByVal value As Integer)
            mnMessageId = value
        End Set
    End Property

    Private mKeyValue As Object
    Public Overloads Overrides Property Id() As Object
        Get
            Return mKeyValue
        End Get
        Set(ByVal value As Object)
            ' IdChanged is raised only when the new value differs from the stored one. Assigning
            ' the same Id again does not refresh the tabs.
            Dim areSame As Boolean = Not Object.Equals(mKeyValue, value)
            mKeyValue = value
            If areSame Then RaiseEvent IdChanged(value)
        End Set
    End Property

    Public Property TranslationTypeDescription() As String
        ' Common presentation fields..
        Get
            'This code is for a TEXT field
            Try
                ' An EditValue that cannot be converted to text reads as "".
                Return CStr(DirectCast(TxtTranslationTypeDescription, Object).EditValue)
            Catch
                Return ""
            End Try
         End Get
         Set(ByVal Value As String)
            ' Null and empty are both stored as "", so this setter never puts Nothing into the
            ' editor.
            If String.IsNullOrEmpty(value) Then
                DirectCast(TxtTranslationTypeDescription, Object).EditValue = ""
            Else
                DirectCast(TxtTranslationTypeDescription, Object).EditValue = value
            End If
        End Set
    End Property

    Private _wConcurTimeStamp As Byte()
    Public Property ConcurTimeStamp() As Byte()
        Get
            Return _wConcurTimeStamp
        End Get
        Set(ByVal value As Byte())
            _wConcurTimeStamp = value
        End Set
    End Property

    Private _dteCreatedDateTime As DateTime
    Public Property CreatedDateTime() As DateTime
        Get
          Return _dteCreatedDateTime
        End Get
        Set(ByVal value As DateTime) 
          _dteCreatedDateTime = value
        End Set
    End Property

    Public Property CultureName() As String
        'This code is for a TEXT field
        Get
            Try
                Return CStr(DirectCast(TxtCultureName, Object).EditValue)
            Catch
                Return ""
            End Try
        End Get
        Set(ByVal Value As String)
            If String.IsNullOrEmpty(value) Then
                DirectCast(TxtCultureName, Object).EditValue = ""
            Else
                DirectCast(TxtCultureName, Object).EditValue = value
            End If
           End Set
    End Property

    Public Property TranslatePivotReports() As Boolean
        ' CheckBox presentation fields..
        Get
            Return ChkTranslatePivotReports.Checked
        End Get
        Set(ByVal value As Boolean)
            ChkTranslatePivotReports.Checked = value
        End Set
    End Property


#End Region

#Region "Manual"

    Private mOldKeyValue As Object
    Public Property OldId() As Object
        Get
            Return mOldKeyValue
        End Get
        Set(ByVal value As Object)
            mOldKeyValue = value
        End Set
    End Property

    Public Sub LoadListControls()
        'Do not use this method with Master-Detail maintainance screens.
        'This method is for data records that are to be displayed on this form and are not tied to ANY master record
        'Typically used for status flags, etc, that apply to this detail records only.
    End Sub

    Public Sub OpenForm(ByVal id As Integer)
        OpenForm(id, New List(Of DefaultValue))
    End Sub

    ''' <summary>
    ''' The default values are used only if the record opens as new. If the open fails, the form
    ''' closes without being shown.
    ''' </summary>
    Public Sub OpenForm(ByVal id As Integer, defaultValueList As List(Of DefaultValue))
        DefaultValues = defaultValueList
        If OpenRecord(id) = False Then
            'Failure to Open, report could be error or "record is being edited on" message.
            'OpenRecord error handled the message, so calmly close this form without further action.
            Close()
            TranslationTypeEdit_FormClosed(Me, New FormClosedEventArgs(CloseReason.None))
            Return
        End If
        'Success to Open
        BaseTabsRefresh()
        Show()
    End Sub

    Public Sub AddNew()
        'Make sure the current record has been saved, prior to creating a new record.
        If CanIMoveOn() = False Then Return
        ' 0 opens a new record. The save check above runs first, so the current edits are not
        ' lost.
        If OpenRecord(0) = False Then Return
        DirtyReset()
        FirstFocusSet(True)
    End Sub

    Public Function OpenRecord(ByVal value As Integer) As Boolean
        If DataObject Is Nothing Then
            ' OpenRecord needs DataObject, which NewCommon sets.
            Throw New NullReferenceException("DataObject is not set, call Init first!")
        End If
        Dim rMethodResult As Interfaces.IMethodResult
        ' 0 means a new record. Any other value is loaded as an existing record.
        If value = 0 Then
            'New Record
            DataObject.AddNew()
            BaseEditRecordState = BaseForms.BaseEditForm.BaseEditRecordStateIndex.NewRecord
        Else
            ' Existing Record
            rMethodResult = BusinessObject.OpenRecord(value)
            If rMethodResult.Result = Interfaces.IMethodResult.MethodResultStatus.Success Then
                BaseEditRecordState = BaseForms.BaseEditForm.BaseEditRecordStateIndex.ExistingRecord
            Else
                BaseEditRecordState = BaseForms.BaseEditForm.BaseEditRecordStateIndex.NoRecord
                mSysArgs.ShowErr(Me, rMethodResult)
                Return False
            End If
        End If

        'pass the created date
        CreatedDateTime = BusinessObject.CreatedDateTime

        'Load the related records that relate to the main record, such as Comments entered - this record could be New or Existing
        LoadListControls()

        ' Fills the presentation fields
        SetUiData()

    ' Defaults are applied after SetUiData, so they overwrite the fields of a new record. Existing
    ' records never get them.
    If BaseEditRecordState = BaseForms.BaseEditForm.BaseEditRecordStateIndex.NewRecord Then
        ApplyDefaultValues(Me)
    End If

    'Record fully loaded, save the value of Id to OldId, set as this is the Current Record
    Id = value
    ' OldId matches Id after every load. SaveRecord reopens the record by OldId.
    OldId = value

    'All success as all FormField binding completed above for this Record.
    DirtyReset()
    ' Shows validation markers right after loading. The returned result is not used here.
    UiHasErrors()
    Return True
    End Function

    Public Overrides Function IsNew() As Boolean
      'Checks if BusinessObject has a record open that is marked as New
      If BusinessObject Is Nothing Then Return False
      ' False when no business object is set.
      Return BusinessObject.IsNew
   End Function

    Public Overrides Function SaveRecord() As Boolean
        Dim rMethodResult As Interfaces.IMethodResult
        rMethodResult = FormIsValid()
        ' Validation runs before the record is reloaded, so invalid input is rejected without
        ' touching the record.
        If rMethodResult.Result <> Interfaces.IMethodResult.MethodResultStatus.Success Then
            mSysArgs.ShowErr(Me, rMethodResult)
            Return False
        End If

        Dim translationRecord As Core.TranslationType
        translationRecord = Me.BusinessObject
        If translationRecord.IsNew = False Then
            ' Reloads the stored record by OldId before the UI values are copied in. GetUiData
            ' then writes back the ConcurTimeStamp read when the form loaded, not the one just
            ' read.
            rMethodResult = translationRecord.OpenRecord(Me.OldId)
            If rMethodResult.Result <> Interfaces.IMethodResult.MethodResultStatus.Success Then
                mSysArgs.ShowErr(Me, rMethodResult)
                Return False
            End If
        End If


        GetUiData()

        ' With no header changes nothing is written to the record, but the grid below is still
        ' saved.
        If translationRecord.HasChanges Then
            ' SAVING Parent record below, so prevent opening of detail records until saving completed...
            rMethodResult = translationRecord.SaveRecord()
            Select Case rMethodResult.Result
                Case Interfaces.IMethodResult.MethodResultStatus.Failure
                    mSysArgs.ShowErr(Me, rMethodResult)
                    Return False
                Case Interfaces.IMethodResult.MethodResultStatus.RecordConcurrency
                    ' OK opens a second edit window on the same Id. OK and Cancel both return False
                    ' and keep this form's values.
                    Dim dResult = XtraMessageBox.Show(rMethodResult.ErrorMessage & vbNewLine & "Re-open this record now?", Me.Text, MessageBoxButtons.OKCancel, MessageBoxIcon.Question)
                    If dResult = Windows.Forms.DialogResult.OK Then
                        Dim NewTranslationTypeEdit As TranslationTypeEdit = New TranslationTypeEdit(mSysArgs)
                        NewTranslationTypeEdit.OpenForm(CInt(Id))
                        NewTranslationTypeEdit.Text = "Re-opened: " & NewTranslationTypeEdit.Text
                        'Let NewTranslationTypeEdit Dispose itself, unless you want to do NewTranslationTypeEdit.Dispose() yourself.
                        NewTranslationTypeEdit = Nothing
                    End If
                    Return False
                Case Interfaces.IMethodResult.MethodResultStatus.Success
                    'all is good - continue with save
                Case Else
                    mSysArgs.ShowErr(Me, rMethodResult)
                    Return False
            End Select

            ' Must be set before Id is assigned below. The Id setter raises IdChanged, which
            ' refreshes the tabs, and TabPageTranslationTextRefresh skips an editable grid while
            ' this flag is True.
            SavingParentRecord = True

            ' Populate Id with the newly saved record's ID
            Id = translationRecord.ID
            ' After a save, OldId holds the saved record's ID, so the next save reopens this
            ' record and not 0.
            OldId = CInt(Id)  '  Set OldId as the record is fully saved
            ' Store the new ConcurTimeStamp
            ConcurTimeStamp = translationRecord.ConcurTimeStamp

            BaseEditRecordState = BaseForms.BaseEditForm.BaseEditRecordStateIndex.ExistingRecord
            'New record has been saved, so remove flag IsNew.
            SavingParentRecord = False

        End If
        'Save the grid data now...

        If ShowBaseTabControl Then
            Dim errorString As String = String.Empty
            With TranslationTextListControl1
                ' The parent key is filled from Id here, because a new record's Id exists only
                ' after the parent save above. A failed grid save returns False before DirtyReset,
                ' so the form stays dirty.
                If .GridEditable And .HasChanges Then
                    'Set the MasterKey 
                    .PopulateParentKeyColumnData(Id)
                    If .HandleGridSave() = False Then
                        Return False
                    End If
                End If
            End With
        End If

        'New record has been saved, so remove flag IsNew.
        DirtyReset()
        translationRecord = Nothing

        'Message events
        If Me.mnMessageId <> 0 Then
            ' A message is sent only when MessageId is non-zero and ObjectEvents exists. Listeners
            ' receive the Id as text.
            If Me.BusinessObject.SysArgs.ObjectEvents IsNot Nothing Then
                Me.BusinessObject.SysArgs.ObjectEvents.SendMessage(Me.mnMessageId, Me.Id.ToString())
            End If
        End If
        Return True
    End Function

    Public Sub FirstFocusSet(ByVal override As Boolean)
        'Set the focus to the first control on your form
        'When setting the focus use the leaf node closest to the top left of the screen, not one of the branch nodes (grids, panels, etc)
        Try
            ' override True moves focus every time. Otherwise focus is set only once.
            If mbFirstFocusSet = False Or override = True Then
                mbFirstFocusSet = True
            TxtTranslationTypeDescription.Focus()
            End If
        Catch ex As Exception
            'An error occurs if you attempt to .Focus on a Disabled or invisible control, so just drop error and leave focus where it is.
        End Try
    End Sub

    Public Function UiHasErrors() As Interfaces.IMethodResult
        ' Earlier error markers are cleared before the new ones are added, so fixed fields lose
        ' their markers.
        ErrorsClear()

        If BusinessObject Is Nothing Then
            Return New Core.MethodResult(Interfaces.IMethodResult.MethodResultStatus.Error, "Business Object not set.")
        End If

        ' Copies the editor values into the business object first, so validation sees unsaved
        ' edits.
        GetUiData()
        Dim validationResults As List(Of Interfaces.IValidateRecordResult) = BusinessObject.ValidateRecord()
        AddErrorsToUI(validationResults)
        ' A non-empty validation list is returned as the result. An empty list gives Success.
        If validationResults.Count > 0 Then
            Return New Core.MethodResult(validationResults)
        End If
        Return New Core.MethodResult(Interfaces.IMethodResult.MethodResultStatus.Success)

    End Function

    Private Sub DataBoundControlsInit()
        'placing the binding object into the Tag property avoids clutter in the layout def file
        'creating an unbound, detached, not connected, not related to the BusinessObject database record that requires saving.
        'Detail controls to a master detail form can sit on the maintainance screen and can have their own DataBoundControlsInit() to setup thier own unbound controls.

        AddDataBoundControl(TxtTranslationTypeDescription, "TranslationTypeDescription")

        AddDataBoundControl(TxtCultureName, "CultureName")

        AddDataBoundControl(ChkTranslatePivotReports, "TranslatePivotReports")

    End Sub
#End Region

#Region "Private"

    Private Sub TxtTranslationTypeDescription_EditValueChanged(sender As Object, e As System.EventArgs) Handles TxtTranslationTypeDescription.EditValueChanged
        Try
             DirtyChanged()
        Catch ex As Exception
             mSysArgs.ShowErr(Me, ex)
        End Try
     End Sub

     Private Sub TxtTranslationTypeDescription_Validated(sender As Object, e As System.EventArgs) Handles TxtTranslationTypeDescription.Validated
         UiHasErrors()
     End Sub


    Private Sub TxtCultureName_EditValueChanged(sender As Object, e As System.EventArgs) Handles TxtCultureName.EditValueChanged
        Try
             DirtyChanged()
        Catch ex As Exception
             mSysArgs.ShowErr(Me, ex)
        End Try
     End Sub

     Private Sub TxtCultureName_Validated(sender As Object, e As System.EventArgs) Handles TxtCultureName.Validated
         UiHasErrors()
     End Sub


    Private Sub ChkTranslatePivotReports_EditValueChanged(sender As Object, e As System.EventArgs) Handles ChkTranslatePivotReports.EditValueChanged
        Try
            DirtyChanged()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub ChkTranslatePivotReports_Validated(sender As Object, e As System.EventArgs) Handles ChkTranslatePivotReports.Validated
        UiHasErrors()
    End Sub


    'BASE This event handles all child tabs selection change
    Private Sub XtraTabCtrlBase_SelectedPageChanged(sender As Object, e As DevExpress.XtraTab.TabPageChangedEventArgs) Handles XtraTabCtrlBase.SelectedPageChanged
        Try
            BaseTabsRefresh()
        Catch ex As Exception
            mSysArgs.ShowErr(Me.Name & "." & System.Reflection.MethodBase.GetCurrentMethod().Name, ex)
        End Try
    End Sub

    Private Sub BaseTabsRefresh()
        If ShowBaseTabControl = False Then Return
        ' Only the translation-text page is refreshed, and only when the tab control is shown.
        If XtraTabCtrlBase.SelectedTabPage.Name = XtraTabPage1.Name Then TabPageTranslationTextRefresh()

    End Sub

    Private Sub BaseTabsClose()
        TranslationTextListControl1.Close()
    End Sub

    Private _translationTextListControlInitialized As Boolean
    Private Sub TabPageTranslationTextRefresh()
        With TranslationTextListControl1
            ' While the parent record is being saved, an editable grid is not reloaded, so its
            ' pending rows are kept.
            If .GridEditable And SavingParentRecord Then Exit Sub
            ' Init and the parent key column are set once per form.
            If _translationTextListControlInitialized = False Then
                .Init(mSysArgs)
                'Do not use the Id as the KeyFieldName - type silmiar yet different and the Id is already used by MasterKey_Id
                .ParentKeyColumnName = "TranslationTypeID"
                _translationTextListControlInitialized = True
            End If
            ' Id 0 means a new, unsaved record. -1 loads no rows. If the grid already shows this
            ' Id, only its data is refreshed rather than the Id being set again.
            If Id.Equals(0) Then
                .TranslationTypeId = -1    '-1 is returned, such that no data is loaded.
            ElseIf .TranslationTypeId.Equals(Id) = False Then
                .TranslationTypeId = CInt(Id)
            Else
                .RefreshData()
            End If
        End With
    End Sub

    Private Sub TranslationTextListControl1_CellValueChanged(sender As Object, e As DevExpress.XtraGrid.Views.Base.CellValueChangedEventArgs) Handles TranslationTextListControl1.CellValueChanged
        'Required so the grid data entry registers as form data modification and triggers when user clicks save that data requires saving. 
        DirtyChanged()
    End Sub


    Private Sub TranslationTextControl1_EditRecord(sender As Object, e As EditRecordArguments) Handles TranslationTextListControl1.EditRecord
        ' A grid row can only be edited once the parent is saved. A dirty or new parent is saved
        ' first, and if that fails, Handled is set to True to stop the edit.
        If IsDirty = True Or BusinessObject.IsNew = True Then
            If SaveRecord() Then
                e.Handled = False  'Save occurred
            Else
                e.Handled = True  'Cancel Edit occured - halt Edit
            End If
        End If
    End Sub
    'Above == Tab Control

    Private Sub objObjectEvents_evtObjectChanged(objectType As String, action As Interfaces.IObjectEvents.zalbeRexAction, values As Object) Handles objObjectEvents.evtObjectChanged
        Try
            ' While the record is new, any object event sets CreatedDateTime to the current time.
            If Me.IsNew Then CreatedDateTime = Now
            Select Case objectType
                'When this Translation is updated or deleted elsewhere, close this form
                Case "TranslationType"
                    Select Case action
                        Case Interfaces.IObjectEvents.zalbeRexAction.Update
                            ' As in the user edit: this form's own save, still dirty, is not an update from elsewhere.
                            If IsDirty Then Exit Sub
                            If TypeOf values Is IList Then
                                ' The form closes only when its own Id is among the changed Ids.
                                If (CType(values, List(Of Object)).Any(Function(thisId As Object) mKeyValue.Equals(thisId))) = False Then Exit Sub
                                Close()
                            Else
                                Dim changedId As Integer = CInt(values)
                                If mKeyValue.Equals(changedId) = False Then Exit Sub
                                Close()
                            End If
                        ' Any TranslationType delete closes this form, without comparing Ids.
                        Case Interfaces.IObjectEvents.zalbeRexAction.Delete
                            Close()
                        Case Else
                            Exit Sub
                    End Select
                Case Else
                    Exit Sub
            End Select
        Catch ex As Exception
            mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & System.Reflection.MethodBase.GetCurrentMethod().Name, ex)
        End Try

    End Sub
    Private Sub objObjectEvents_evtSendMessage(messageId As Long, message As Object) Handles objObjectEvents.evtSendMessage
        'handle any interested messages here.
    End Sub

    ''' <summary>
    ''' Sets focus only if it has not been set before.
    ''' </summary>
    Private Sub FirstFocusSet()
        FirstFocusSet(False)
    End Sub

    Private Function FormIsValid() As Interfaces.IMethodResult
        If BusinessObject Is Nothing Then
            Return New Core.MethodResult(Interfaces.IMethodResult.MethodResultStatus.Error, "Business Object not set.")
        End If
        Return UiHasErrors()
    End Function

    ''' <summary>
    ''' ConcurTimeStamp goes back into the business object. CreatedDateTime is only ever read from
    ''' it.
    ''' </summary>
    Private Sub GetUiData()
        Dim translationRecord As Core.TranslationType = Me.BusinessObject
        'Common presentation fields..
        translationRecord.TranslationTypeDescription = TranslationTypeDescription
        ' Friend Variables 
        translationRecord.ConcurTimeStamp = ConcurTimeStamp

        'Text properties

        translationRecord.CultureName = CultureName


        'CheckBox presentation fields
        translationRecord.TranslatePivotReports = TranslatePivotReports

    End Sub

    ''' <summary>
    ''' Common fields
    ''' </summary>
    Private Sub SetUiData()
        Dim translationRecord As Core.TranslationType = Me.BusinessObject
        'Common presentation fields..
        TranslationTypeDescription = translationRecord.TranslationTypeDescription

        ' Friend Variables 
        ConcurTimeStamp = translationRecord.ConcurTimeStamp
        CreatedDateTime = translationRecord.CreatedDateTime

        'Text properties

        CultureName = translationRecord.CultureName


        'CheckBox presentation fields
        TranslatePivotReports = translationRecord.TranslatePivotReports

        translationRecord = Nothing

        ' Runs after the fields are set, so the default labels reflect the current state.
        LoadTranslationDefaultInfo()
    End Sub

    Private Sub LoadTranslationDefaultInfo()
      ' If reading the defaults fails, the error is ignored and the labels keep their previous
      ' text.
      Try
         Dim userTranslation = Torvovia.Core.Translation.TranslationUtil.GetCurrentUserTranslation(mSysArgs)
         Dim appTranslation = Torvovia.Core.Translation.TranslationUtil.GetAppDefaultTranslation(mSysArgs)

         ' No user translation means the application default is used.
         If userTranslation Is Nothing Then
            lblCurrentUserTranslation.Text = "Current : no set (App default will be used)"
         Else
            lblCurrentUserTranslation.Text = "Current : " & userTranslation.TranslationTypeDescription
         End If
         If appTranslation Is Nothing Then
            lblCurrentAppDefault.Text = "Current : not set"
         Else
            lblCurrentAppDefault.Text = "Current : " & appTranslation.TranslationTypeDescription
         End If
         appTranslation = Nothing
         userTranslation = Nothing
      Catch ex As Exception
      End Try
    End Sub

    Private Sub BtnRefreshTranslationCache_Click(sender As Object, e As System.EventArgs) Handles BtnRefreshTranslationCache.Click
        ' Runs on the UI thread, so the form does not respond until the cache refresh is done.
        Try
            'This could take some time to complete
            mSysArgs.CoreApp.ObjectWalker.RefreshCache()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub lblMoreCultureCodes_Click(sender As Object, e As System.EventArgs) Handles lblMoreCultureCodes.Click
        Try
            ' Opens the culture-code list in the default browser. If the process cannot start, the
            ' error is reported.
            System.Diagnostics.Process.Start("https://msdn.microsoft.com/en-us/library/ee825488(v=cs.20).aspx")
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub BtnSetAppDefault_Click(sender As Object, e As System.EventArgs) Handles BtnSetAppDefault.Click
        Try
            ' Holding Shift clears the application default instead of setting it, as the tooltip
            ' says.
            If My.Computer.Keyboard.ShiftKeyDown Then
                Torvovia.Core.Translation.TranslationUtil.ClearAppDefaultTranslation(mSysArgs, True)
            Else
                ' For an unsaved new record Id is 0. The change takes effect only after a restart.
                Torvovia.Core.Translation.TranslationUtil.SetAppDefaultTranslation(mSysArgs, CInt(Id), True)
            End If
            LoadTranslationDefaultInfo()
            MessageBoxShow(String.Format("Please re-start {0} for changes to take effect.", System.Windows.Forms.Application.ProductName), "Translation Change", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub BtnSetUserDefault_Click(sender As Object, e As System.EventArgs) Handles BtnSetUserDefault.Click
        Try
            ' Holding Shift clears the user's translation, as the tooltip says. The change takes
            ' effect only after a restart.
            If My.Computer.Keyboard.ShiftKeyDown Then
                Torvovia.Core.Translation.TranslationUtil.ClearCurrentUserTranslation(mSysArgs, True)
            Else
                Torvovia.Core.Translation.TranslationUtil.SetCurrentUserTranslation(mSysArgs, CInt(Id), True)
            End If
            LoadTranslationDefaultInfo()
            MessageBoxShow(String.Format("Please re-start {0} for changes to take effect.", System.Windows.Forms.Application.ProductName), "Translation Change", MessageBoxButtons.OK, MessageBoxIcon.Information)

        Catch ex As Exception
            MessageBoxShowErr(ex, Me)
        End Try
    End Sub

#End Region
End Class
