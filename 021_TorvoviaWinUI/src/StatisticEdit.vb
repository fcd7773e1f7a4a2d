' Edits one Statistic record: SetUIData copies the business object into the editor controls, and
' GetUIData copies them back before validation and save. The key is kept in Id and OldId, and the
' base form's dirty tracking decides when work is pending. OpenRecord loads an existing record or
' starts a new one and reloads the list controls. SaveRecord validates, reopens the stored record
' by OldId, applies the UI values, saves, and then saves the two filter grids under the parent
' key. The tab control refreshes the filter lists or, on the result page, saves pending edits and
' runs the statistic's query into a grid. ObjectEvents notifications close the form when its
' record or the whole table is deleted.
Imports System.ComponentModel
Imports System.Reflection
Imports DevExpress.XtraTab
Imports DevExpress.XtraGrid.Views.Base
Imports Torvovia.Interfaces
Imports DevExpress.XtraGrid.Columns
Imports Torvovia.WinUI.BaseForms
Imports DevExpress.XtraEditors

Public Class StatisticEdit
    Inherits BaseForms.BaseEditForm

    Private mListSource As IFormListHelper
    ''' <summary>
    ''' Set the first time focus is moved to the title box; afterwards FirstFocusSet(False) does
    ''' nothing and only an override call moves focus again.
    ''' </summary>
    Private mbFirstFocusSet As Boolean
    ''' <summary>
    ''' Backing store for Id. OpenRecord(0) stores 0 for a new record, and the object-event handler
    ''' compares deleted ids against this value.
    ''' </summary>
    Private mKeyValue As Object
    ''' <summary>
    ''' Key the record was last opened or saved under; SaveRecord reopens the business object by
    ''' this key before copying the UI values into it.
    ''' </summary>
    Private mOldKeyValue As Object
    ''' <summary>
    ''' When nonzero, a successful save sends this id with the record's Id text through
    ''' ObjectEvents.SendMessage.
    ''' </summary>
    Private mnMessageID As Integer
    ''' <summary>
    ''' Raised by the Id setter only when the new value is not Object.Equals the old one; the
    ''' handler refreshes the selected base tab.
    ''' </summary>
    Public Event IdChanged(value As Object)
    ''' <summary>
    ''' Cache for DrillDownStatistic, reused between reads and reloaded only when the selected
    ''' drill-down id changes.
    ''' </summary>
    Private mDrillDownStatistic As Torvovia.Core.Statistic
    Private mdteCreatedDateTime As Date
    ''' <summary>
    ''' Copied from the business object on open and after save, and written back to it in GetUIData
    ''' before each save.
    ''' </summary>
    Private mwConcurTimeStamp() As Byte
    ''' <summary>
    ''' Set after the first refresh of the base filter tab, so that control's Init and column setup
    ''' run once per form.
    ''' </summary>
    Private mStatisticBaseFilterListControlInitialized As Boolean
    Private mStatisticFilterListControlInitialized As Boolean
    ''' <summary>
    ''' Cache for StatisticTy, reloaded only when the selected type id changes.
    ''' </summary>
    Private mStatisticTy As Torvovia.Core.StatisticType

    Private Sub StatisticEdit_AddButtonClicked(ByRef cancel As Boolean) Handles Me.AddButtonClicked
        AddNew()
    End Sub

    Private Sub StatisticEdit_SaveButtonClicked(ByRef cancel As Boolean) Handles Me.SaveButtonClicked
        Try
            ' When SaveRecord returns False, it has already shown its error or prompt, so the form
            ' stays open.
            If Not SaveRecord() Then Return
            If SaveClosesForm Then
                Close()
            End If
        Catch exc As Exception
            mSysArgs.ShowErr(MethodBase.GetCurrentMethod.Name, exc)
        End Try
    End Sub

    Private Sub StatisticEdit_CancelButtonClicked(ByRef cancel As Boolean) Handles Me.CancelButtonClicked
        Try
            Close()
        Catch exc As Exception
            mSysArgs.ShowErr(MethodBase.GetCurrentMethod.Name, exc)
        End Try
    End Sub

    Private Sub StatisticEdit_DoOpenRecord(id As Object, ByRef cancel As Boolean) Handles Me.DoOpenRecord
        ' cancel is True when OpenRecord returns False, for example when the business object
        ' cannot open the given id.
        cancel = Not OpenRecord(id)
    End Sub

    Private Sub StatisticEdit_DoSaveRecord(ByRef cancel As Boolean) Handles Me.DoSaveRecord
        Try
            cancel = Not SaveRecord()
        Catch exc As Exception
            mSysArgs.ShowErr(MethodBase.GetCurrentMethod.Name, exc)
        End Try
    End Sub

    Private Sub StatisticEdit_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            ' A failure to load the icon image is ignored and the form keeps its current icon.
            Using bmp As Bitmap = CType(ObjectImageManager.LoadObjectImage(GetType(Torvovia.Core.Statistic).Name), Bitmap)
                Me.Icon = ObjectImageManager.IconFromBitmap(bmp)
            End Using
        Catch
        End Try
    End Sub

    Private Sub StatisticEdit_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Try
            ' Forces focus to the title box each time the form is shown, even if focus was already
            ' set once.
            FirstFocusSet(True)
        Catch
        End Try
    End Sub

    Private Sub StatisticEdit_IdChanged(value As Object) Handles Me.IdChanged
        Try
            BaseTabsRefresh()
        Catch exc As Exception
            mSysArgs.ShowErr(Me.Name & "." & MethodBase.GetCurrentMethod.Name, exc)
        End Try
    End Sub

    Private Sub StatisticEdit_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Try
            ' If CanIMoveOn returns False the close is cancelled, and FormClosingCancel is set for
            ' the base form; otherwise the filter list controls are closed before the form goes.
            If Not CanIMoveOn() Then
                FormClosingCancel = True
                e.Cancel = True
                Return
            End If
            e.Cancel = False
            BaseTabsClose()
        Catch exc As Exception
            mSysArgs.ShowErr(Me.Name & "." & MethodBase.GetCurrentMethod.Name, exc)
        End Try
    End Sub

    Public Sub New()
        ' Uses the shared SysArgsCommon arguments; like every constructor, this ends in NewCommon,
        ' which throws ArgumentNullException when the arguments are Nothing.
        MyClass.New(Torvovia.Core.BaseBusinessClass.SysArgsCommon, Nothing)
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments)
        MyClass.New(sysArgs, Nothing)
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal listSource As IFormListHelper)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        NewCommon(sysArgs, listSource)
    End Sub

    Public Sub New(ByVal businessObject As Torvovia.Core.Statistic)
        MyClass.New(businessObject, Nothing)
    End Sub

    Public Sub New(ByVal businessObject As Torvovia.Core.Statistic, ByVal listSource As IFormListHelper)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        If businessObject Is Nothing Then Throw New ArgumentNullException("businessObject",
                                                           "businessObject is null.")
        NewCommon(businessObject.SysArgs, listSource)
    End Sub

    ''' <summary>
    ''' Shared by all constructors. It needs non-null system arguments and takes the ObjectEvents
    ''' source from them, so the deletion handlers are wired up. It creates a new Statistic only
    ''' when DataObject is still Nothing, registers the editor controls, and adds the form to
    ''' Application.Forms.
    ''' </summary>
    Private Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal listSource As IFormListHelper)
        If sysArgs Is Nothing Then Throw New ArgumentNullException("sysArgs",
                                                                   "sysArgs is null.")
        mSysArgs = sysArgs
        objObjectEvents = sysArgs.ObjectEvents
        If DataObject Is Nothing Then
            DataObject = New Torvovia.Core.Statistic(sysArgs)
        End If
        DataBoundControlsInit()
        Application.Forms.Add(Me)
    End Sub

    ''' <summary>
    ''' Drops the references taken in NewCommon and removes the form from Application.Forms.
    ''' OpenForm also calls this directly when opening fails.
    ''' </summary>
    Private Sub StatisticEdit_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        objObjectEvents = Nothing
        mListSource = Nothing
        mSysArgs = Nothing
        Application.Forms.Remove(Me)
    End Sub

    <Browsable(False)>
    Public Property BusinessObject As Torvovia.Core.Statistic
        Get
            ' Returns Nothing when DataObject holds something other than a Statistic, so callers
            ' such as IsNew and UIHasErrors check for Nothing.
            If TypeOf DataObject Is Torvovia.Core.Statistic Then Return DataObject
            Return Nothing
        End Get
        Set(value As Torvovia.Core.Statistic)
            DataObject = value
        End Set
    End Property

    <Browsable(False)>
    Public Property MessageID As Integer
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
            ' Object.Equals compares boxed values, so setting 5 when Id already holds 5 raises no
            ' IdChanged and no tab refresh.
            Dim changed As Boolean = Not Object.Equals(mKeyValue, value)
            mKeyValue = value
            If changed Then
                RaiseEvent IdChanged(value)
            End If
        End Set
    End Property

    Public Property Title As String
        Get
            Try
                ' If EditValue cannot be returned as a String, the getter returns an empty string
                ' instead of throwing; the setter stores an empty string for Nothing or empty
                ' input.
                Return TxtTitle.EditValue
            Catch
                Return ""
            End Try
        End Get
        Set(ByVal value As String)
            If String.IsNullOrEmpty(value) Then
                TxtTitle.EditValue = ""
            Else
                TxtTitle.EditValue = value
            End If
        End Set
    End Property

    Public Property Description As String
        Get
            Try
                Return TxtDescription.EditValue
            Catch
                Return ""
            End Try
        End Get
        Set(ByVal value As String)
            If String.IsNullOrEmpty(value) Then
                TxtDescription.EditValue = ""
            Else
                TxtDescription.EditValue = value
            End If
        End Set
    End Property

    Public Property Version As String
        Get
            Try
                Return TxtVersion.EditValue
            Catch
                Return ""
            End Try
        End Get
        Set(ByVal value As String)
            If String.IsNullOrEmpty(value) Then
                TxtVersion.EditValue = ""
            Else
                TxtVersion.EditValue = value
            End If
        End Set
    End Property

    Public Property Query As String
        Get
            Try
                Return MEdtQuery.EditValue
            Catch
                Return ""
            End Try
        End Get
        Set(ByVal value As String)
            If String.IsNullOrEmpty(value) Then
                MEdtQuery.EditValue = ""
            Else
                MEdtQuery.EditValue = value
            End If
        End Set
    End Property

    Public Property WhereCondition As String
        Get
            Try
                Return MEdtWhereCondition.EditValue
            Catch
                Return ""
            End Try
        End Get
        Set(ByVal value As String)
            If String.IsNullOrEmpty(value) Then
                MEdtWhereCondition.EditValue = ""
            Else
                MEdtWhereCondition.EditValue = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The combo uses 0 for "no drill-down statistic". A combo value of 0 reads as Nothing and 12
    ''' reads as 12; setting Nothing stores 0 back into the combo.
    ''' </summary>
    Public Property DrillDownStatisticId As Integer?
        Get
            If CInt(CmbDrillDownStatisticId.EditValue) = 0 Then Return Nothing
            Return CInt(CmbDrillDownStatisticId.EditValue)
        End Get
        Set(ByVal value As Integer?)
            If Not value.HasValue Then
                CmbDrillDownStatisticId.EditValue = 0
            Else
                CmbDrillDownStatisticId.EditValue = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Lazily creates a Statistic, first as a new record. It reloads that object when its ID
    ''' differs from the selected drill-down id: id 0 starts a blank record, and any other id opens
    ''' that record. On a failed open the cache is cleared and an ApplicationException carrying the
    ''' result's error message is thrown.
    ''' </summary>
    Public ReadOnly Property DrillDownStatistic As Torvovia.Core.Statistic
        Get
            If mDrillDownStatistic Is Nothing Then
                mDrillDownStatistic = New Torvovia.Core.Statistic(Me.mSysArgs)
                mDrillDownStatistic.AddNew()
            End If
            With mDrillDownStatistic
                If (.ID Is Nothing And Not IsDBNull(DrillDownStatisticId.GetValueOrDefault())) OrElse CInt(.ID) <> DrillDownStatisticId.GetValueOrDefault() Then
                    If DrillDownStatisticId.GetValueOrDefault() = 0 Then
                        .AddNew()
                    Else
                        Dim rslt As IMethodResult = .OpenRecord(DrillDownStatisticId)
                        If rslt.Result <> IMethodResult.MethodResultStatus.Success Then
                            mDrillDownStatistic = Nothing
                            Throw New ApplicationException("Unable to open Statistic record. " & rslt.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return mDrillDownStatistic
        End Get
    End Property

    Public Property ExpiresAfterNMinutes As Integer
        Get
            Try
                ' Returns 0 when the spin editor's value cannot be converted to Integer.
                Return SpnEdtExpiresAfterNMinutes.EditValue
            Catch
                Return 0
            End Try
        End Get
        Set(ByVal value As Integer)
            SpnEdtExpiresAfterNMinutes.EditValue = value
        End Set
    End Property

    Public Property CreatedDateTime As Date
        Get
            Return mdteCreatedDateTime
        End Get
        Set(ByVal value As Date)
            mdteCreatedDateTime = value
        End Set
    End Property

    Public Property ConcurTimeStamp As Byte()
        Get
            Return mwConcurTimeStamp
        End Get
        Set(ByVal value As Byte())
            mwConcurTimeStamp = value
        End Set
    End Property

    Public Property OldId As Object
        Get
            Return mOldKeyValue
        End Get
        Set(ByVal value As Object)
            mOldKeyValue = value
        End Set
    End Property

    Public Sub OpenForm(ByVal id As Integer)
        ' Opens the record with an empty default-value list, so no defaults are applied.
        OpenForm(id, New List(Of DefaultValue))
    End Sub

    ''' <summary>
    ''' On success, the selected tab is refreshed before the form is shown. On failure, the form is
    ''' closed, the FormClosed cleanup is run directly so Application.Forms no longer holds it, and
    ''' the form is disposed.
    ''' </summary>
    Public Sub OpenForm(ByVal id As Integer, defaultValues As List(Of DefaultValue))
        Me.DefaultValues = defaultValues
        If OpenRecord(id) Then
            BaseTabsRefresh()
            Show()
        Else
            Close()
            StatisticEdit_FormClosed(Me, New FormClosedEventArgs(CloseReason.None))
            Dispose()
        End If
    End Sub

    Public Sub AddNew()
        ' Starts a new record only when CanIMoveOn allows leaving the current one; the form is
        ' then marked clean and focus goes to the title.
        If CanIMoveOn() Then
            If OpenRecord(0) Then
                DirtyReset()
                FirstFocusSet(True)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens the record with key value, or starts a new record when value is 0, and returns False
    ''' only when an existing record cannot be opened. The order of the later steps matters.
    ''' CreatedDateTime is read first because the type list load uses it. LoadListControls resets
    ''' both lookups to 0, so SetUIData must come after it to restore the record's values. Defaults
    ''' are applied only to new records, and only after SetUIData, so they overwrite the blank
    ''' values. DirtyReset runs last so these control writes do not leave the form dirty.
    ''' </summary>
    Public Function OpenRecord(value As Integer) As Boolean
        If DataObject Is Nothing Then Throw New NullReferenceException("DataObject is not set, call Init first!")

        If value = 0 Then
            DataObject.AddNew()
            Me.BaseEditRecordState = BaseEditForm.BaseEditRecordStateIndex.NewRecord
        Else
            ' Only nonzero keys reach here; a failed open sets the NoRecord state, shows the error
            ' and returns False without touching the controls.
            Dim rslt As IMethodResult = BusinessObject.OpenRecord(value)
            If rslt.Result = IMethodResult.MethodResultStatus.Success Then
                Me.BaseEditRecordState = BaseEditForm.BaseEditRecordStateIndex.ExistingRecord
            Else
                Me.BaseEditRecordState = BaseEditForm.BaseEditRecordStateIndex.NoRecord
                mSysArgs.ShowErr(Me, rslt)
                Return False
            End If
        End If
        Me.CreatedDateTime = BusinessObject.CreatedDateTime
        LoadListControls()
        SetUIData()
        If Me.BaseEditRecordState = BaseEditForm.BaseEditRecordStateIndex.NewRecord Then
            MyBase.ApplyDefaultValues(Me)
        End If
        ' Setting Id raises IdChanged when the key differs from the previous one, which refreshes
        ' the current tab for the new record.
        Id = value
        OldId = value
        DirtyReset()
        ' Validation runs immediately so that errors on the loaded or defaulted values show before
        ' the user edits anything.
        UIHasErrors()

        Return True
    End Function

    Public Overrides Function IsNew() As Boolean
        If BusinessObject Is Nothing Then Return False
        Return BusinessObject.IsNew
    End Function

    ''' <summary>
    ''' Returns True only when the header, if changed, and both editable filter grids, if changed,
    ''' were all saved. Any validation, open or save failure shows its message and returns False.
    ''' </summary>
    Public Overrides Function SaveRecord() As Boolean
        Dim rslt = FormIsValid()
        If rslt.Result <> IMethodResult.MethodResultStatus.Success Then
            mSysArgs.ShowErr(Me, rslt)
            Return False  ' NOTE: Early termination here
        End If

        With BusinessObject
            Dim bIsNew As Boolean = .IsNew
            ' An existing record is reopened by OldId before the UI values are applied, so the
            ' values go onto the record as it is currently stored under that key.
            If Not .IsNew Then
                rslt = .OpenRecord(OldId)
                If rslt.Result <> IMethodResult.MethodResultStatus.Success Then
                    mSysArgs.ShowErr(Me, rslt)
                    Return False  ' NOTE: Early termination here
                End If
            End If
            GetUIData()
            ' When the header has no changes, its save is skipped, but the filter grids below are
            ' still saved.
            If .HasChanges Then
                rslt = .SaveRecord()
                Select Case rslt.Result
                    Case IMethodResult.MethodResultStatus.ValidationFailed
                        mSysArgs.ShowErr(Me, rslt)
                        Return False ' NOTE: Early termination here
                    ' On OK a second StatisticEdit opens on Me.Id. Either way nothing more is
                    ' saved and False is returned.
                    Case IMethodResult.MethodResultStatus.RecordExists
                        Dim result As DialogResult
                        result = MessageBoxShow(rslt.ErrorMessage &
                                                vbCrLf & "Re-open this record now?",
                                                Me.Text,
                                                MessageBoxButtons.OKCancel,
                                                MessageBoxIcon.Question)
                        ' NOTE: Early termination here
                        If result = DialogResult.OK Then
                            With New StatisticEdit(mSysArgs)
                                .OpenForm(Me.Id)
                                .Text = "Re-opened: " & .Text
                            End With
                            Return False
                        Else
                            Return False
                        End If
                    ' Success falls through to update the key and timestamp from the saved object.
                    Case IMethodResult.MethodResultStatus.Success
                    Case Else
                        mSysArgs.ShowErr(Me, rslt)
                        Return False ' NOTE: Early termination here
                End Select
                ' SavingParentRecord stays True while Id is updated. The IdChanged refresh this
                ' may cause therefore returns early on the result page and on filter tabs with
                ' editable grids, instead of saving again.
                SavingParentRecord = True
                Id = .ID
                ' A new record saved from Id 0 might get, say, ID 42; both Id and OldId then
                ' become 42, so the next save reopens record 42.
                OldId = CInt(Id)
                ConcurTimeStamp = .ConcurTimeStamp
                Me.BaseEditRecordState = BaseEditForm.BaseEditRecordStateIndex.ExistingRecord
                SavingParentRecord = False
            End If
            ' The grids are saved after the parent so PopulateParentKeyColumnData can write the
            ' parent's current Id into their rows. If a grid save fails, the method returns False,
            ' and the parent save already done is kept.
            If ShowBaseTabControl Then
                With Me.StatisticBaseFilterListControl1
                    If .GridEditable And .HasChanges Then
                        .PopulateParentKeyColumnData(Id)
                        If Not .HandleGridSave() Then Return False
                    End If
                End With
                With Me.StatisticFilterListControl1
                    If .GridEditable And .HasChanges Then
                        .PopulateParentKeyColumnData(Id)
                        If Not .HandleGridSave() Then Return False
                    End If
                End With
            End If

            DirtyReset()
            ' The message is sent only after every save step has succeeded.
            If mnMessageID <> 0 Then
                If BusinessObject.SysArgs.ObjectEvents IsNot Nothing Then
                    BusinessObject.SysArgs.ObjectEvents.SendMessage(mnMessageID, Id.ToString)
                End If
            End If

            Return True
        End With
    End Function

    Public Sub FirstFocusSet(override As Boolean)
        Try
            ' If not first focus set or it is vital to set the focus
            If Not mbFirstFocusSet Or override Then
                mbFirstFocusSet = True
                TxtTitle.Focus()
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Clears the shown errors, then copies the controls into the business object so validation
    ''' sees the current input. It runs ValidateRecord and shows each result on the UI. It returns
    ''' Failure when there is no business object, a result built from the list when any issue is
    ''' found, and Success otherwise. Every Validated handler calls this, so the business object
    ''' follows the controls as the user moves between fields.
    ''' </summary>
    Public Function UIHasErrors() As IMethodResult
        ErrorsClear()
        If BusinessObject Is Nothing Then
            Return New Torvovia.Core.MethodResult(IMethodResult.MethodResultStatus.Failure,
                                             "Business Object not set.")
        Else
            GetUIData()
            Dim checkRslt As List(Of IValidateRecordResult) = BusinessObject.ValidateRecord
            AddErrorsToUI(checkRslt)
            If checkRslt.Count > 0 Then
                Return New Torvovia.Core.MethodResult(checkRslt)
            Else
                Return New Torvovia.Core.MethodResult(IMethodResult.MethodResultStatus.Success)
            End If
        End If
    End Function

    ''' <summary>
    ''' Each editor follows the same pair of handlers: a value change marks the form dirty through
    ''' the base form, and leaving the editor re-runs UIHasErrors.
    ''' </summary>
    Private Sub TxtTitle_EditValueChanged(sender As Object, e As EventArgs) Handles TxtTitle.EditValueChanged
        Try
            DirtyChanged()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub TxtTitle_Validated(sender As Object, e As EventArgs) Handles TxtTitle.Validated
        UIHasErrors()
    End Sub

    Private Sub TxtDescription_EditValueChanged(sender As Object, e As EventArgs) Handles TxtDescription.EditValueChanged
        Try
            DirtyChanged()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub TxtDescription_Validated(sender As Object, e As EventArgs) Handles TxtDescription.Validated
        UIHasErrors()
    End Sub

    Private Sub TxtVersion_EditValueChanged(sender As Object, e As EventArgs) Handles TxtVersion.EditValueChanged
        Try
            DirtyChanged()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub TxtVersion_Validated(sender As Object, e As EventArgs) Handles TxtVersion.Validated
        UIHasErrors()
    End Sub

    Private Sub MEdtQuery_EditValueChanged(sender As Object, e As EventArgs) Handles MEdtQuery.EditValueChanged
        Try
            DirtyChanged()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub MEdtQuery_Validated(sender As Object, e As EventArgs) Handles MEdtQuery.Validated
        UIHasErrors()
    End Sub

    Private Sub MEdtWhereCondition_EditValueChanged(sender As Object, e As EventArgs) Handles MEdtWhereCondition.EditValueChanged
        Try
            DirtyChanged()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub MEdtWhereCondition_Validated(sender As Object, e As EventArgs) Handles MEdtWhereCondition.Validated
        UIHasErrors()
    End Sub

    Private Sub CmbDrillDownStatisticId_EditValueChanged(sender As Object, e As EventArgs) Handles CmbDrillDownStatisticId.EditValueChanged
        Try
            DirtyChanged()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub CmbDrillDownStatisticId_Validated(sender As Object, e As EventArgs) Handles CmbDrillDownStatisticId.Validated
        UIHasErrors()
    End Sub

    Private Sub SpnEdtExpiresAfterNMinutes_EditValueChanged(sender As Object, e As EventArgs) Handles SpnEdtExpiresAfterNMinutes.EditValueChanged
        Try
            DirtyChanged()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub SpnEdtExpiresAfterNMinutes_Validated(sender As Object, e As EventArgs) Handles SpnEdtExpiresAfterNMinutes.Validated
        UIHasErrors()
    End Sub

    Private Sub XtraTabCtrlBase_SelectedPageChanged(sender As Object, e As TabPageChangedEventArgs) Handles XtraTabCtrlBase.SelectedPageChanged
        Try
            BaseTabsRefresh()
        Catch exc As Exception
            mSysArgs.ShowErr(Me.Name & "." & MethodBase.GetCurrentMethod.Name, exc)
        End Try
    End Sub

    ''' <summary>
    ''' Does nothing unless the base tab control is shown. The two filter pages refresh their list
    ''' controls. The result page skips work during a parent save, saves first when the form is
    ''' dirty, and stops if that save fails. It then shows the query text and binds the query result
    ''' to the grid.
    ''' </summary>
    Private Sub BaseTabsRefresh()
        If ShowBaseTabControl Then
            Select Case XtraTabCtrlBase.SelectedTabPage.Name
                Case XtraTabPageStatisticBaseFilters.Name
                    TabPageStatisticBaseFilterRefresh()
                Case XtraTabPageStatisticFilters.Name
                    TabPageStatisticFilterRefresh()
                Case XtraTabPageResult.Name
                    If SavingParentRecord Then Return
                    If Me.IsDirty Then
                        If Not Me.SaveRecord Then
                            Return
                        End If
                    End If

                    Dim strFullQuery As String = String.Empty
                    Dim dtaResult As DataTable

                    ' When GetFullQuery fills strFullQuery with text, that text is shown above the
                    ' user query; otherwise only the user query is shown.
                    Dim userQuery As String = BusinessObject.GetFullQuery(mSysArgs.AppUserId, strFullQuery)
                    If strFullQuery.Length > 0 Then
                        MemoEditFullQuery.Text = strFullQuery & vbCrLf & userQuery
                    Else
                        MemoEditFullQuery.Text = userQuery
                    End If

                    dtaResult = BusinessObject.RunQuery(True)

                    BindDataToGrid(dtaResult)
                Case Else
                    'No code by default
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Called from FormClosing after CanIMoveOn has allowed the close.
    ''' </summary>
    Private Sub BaseTabsClose()
        With StatisticBaseFilterListControl1
            .Close()
        End With
        With StatisticFilterListControl1
            .Close()
        End With
    End Sub

    ''' <summary>
    ''' An editable grid is left alone during a parent save. Init runs once with the parent key
    ''' column name. Id 0 (a new, unsaved record) passes -1 to the control instead. A different Id
    ''' is assigned, for example 7 when the control holds 5. When the control already holds 7, the
    ''' data is only refreshed.
    ''' </summary>
    Private Sub TabPageStatisticBaseFilterRefresh()
        With StatisticBaseFilterListControl1
            If .GridEditable And SavingParentRecord Then Return
            If Not mStatisticBaseFilterListControlInitialized Then

                .Init(mSysArgs)

                .ParentKeyColumnName = "StatisticId"
                .UserCanSpecify = CheckState.Indeterminate
                mStatisticBaseFilterListControlInitialized = True
            End If
            If Id.Equals(0) Then
                .StatisticId = -1
            ElseIf Not .StatisticId.Equals(Id) Then
                .StatisticId = Id
            Else
                .RefreshData()
            End If
        End With
    End Sub

    ''' <summary>
    ''' A grid cell edit marks the whole form dirty, so closing or moving on asks about pending
    ''' changes.
    ''' </summary>
    Private Sub StatisticBaseFilterListControl1_CellValueChanged(sender As Object, e As CellValueChangedEventArgs) Handles StatisticBaseFilterListControl1.CellValueChanged
        DirtyChanged()
    End Sub

    ''' <summary>
    ''' Before a filter row is edited, a dirty or new parent is saved so the row can use a saved
    ''' parent key. Handled becomes True when that save fails and False when it succeeds; when
    ''' nothing is pending it is left unchanged.
    ''' </summary>
    Private Sub StatisticBaseFilterControl1_EditRecord(sender As Object, e As EditRecordArguments) Handles StatisticBaseFilterListControl1.EditRecord
        If IsDirty Or BusinessObject.IsNew Then
            If SaveRecord() Then
                e.Handled = False
            Else
                e.Handled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same flow as the base filter tab, but without setting UserCanSpecify.
    ''' </summary>
    Private Sub TabPageStatisticFilterRefresh()
        With StatisticFilterListControl1
            If .GridEditable And SavingParentRecord Then Return
            If Not mStatisticFilterListControlInitialized Then
                .Init(mSysArgs)

                .ParentKeyColumnName = "StatisticId"
                mStatisticFilterListControlInitialized = True
            End If
            If Id.Equals(0) Then
                .StatisticId = -1
            ElseIf Not .StatisticId.Equals(Id) Then
                .StatisticId = Id
            Else
                .RefreshData()
            End If
        End With
    End Sub

    Private Sub StatisticFilterListControl1_CellValueChanged(sender As Object, e As CellValueChangedEventArgs) Handles StatisticFilterListControl1.CellValueChanged
        DirtyChanged()
    End Sub

    Private Sub StatisticFilterControl1_EditRecord(sender As Object, e As EditRecordArguments) Handles StatisticFilterListControl1.EditRecord
        If IsDirty Or BusinessObject.IsNew Then
            If SaveRecord() Then
                e.Handled = False
            Else
                e.Handled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Closes the form when a deletion of Statistic records includes this form's key. Values may be
    ''' a list of ids or a single id. Deleting the entire table closes the form whatever its key.
    ''' Other object types and actions are ignored, and exceptions are shown rather than rethrown.
    ''' </summary>
    Private Sub objObjectEvents_evtObjectChanged(ByVal ObjectType As String, ByVal Action As IObjectEvents.zalbeRexAction, ByVal Values As Object) Handles objObjectEvents.evtObjectChanged
        Try
            Select Case ObjectType
                Case "Statistic"
                    Select Case Action
                        Case IObjectEvents.zalbeRexAction.RecordDeleted
                            If TypeOf Values Is IList Then
                                For Each DeletedId As Integer In CType(Values, List(Of Integer))
                                    If mKeyValue.Equals(DeletedId) Then
                                        Me.Close()
                                        Exit For
                                    End If
                                Next DeletedId
                            Else
                                Dim DeletedId As Integer = CInt(Values)
                                If mKeyValue.Equals(DeletedId) Then
                                    Me.Close()
                                End If
                            End If
                        Case IObjectEvents.zalbeRexAction.EntireTableDeleted
                            Me.Close()
                    End Select
            End Select
        Catch exc As Exception
            mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & MethodBase.GetCurrentMethod.Name, exc)
        End Try
    End Sub

    Private Sub objObjectEvents_evtSendMessage(ByVal MessageId As Long, ByVal Message As Object) Handles objObjectEvents.evtSendMessage
    End Sub

    ''' <summary>
    ''' Sets focus only the first time; later calls leave focus where it is.
    ''' </summary>
    Private Sub FirstFocusSet()
        FirstFocusSet(False)
    End Sub

    ''' <summary>
    ''' Used by SaveRecord; the Nothing check duplicates the one inside UIHasErrors, which also
    ''' copies the UI values into the business object.
    ''' </summary>
    Private Function FormIsValid() As IMethodResult
        If BusinessObject Is Nothing Then
            Return New Torvovia.Core.MethodResult(IMethodResult.MethodResultStatus.Failure,
                                             "Business Object not set.")
        Else
            Return UIHasErrors()
        End If
    End Function

    ''' <summary>
    ''' CreatedDateTime is not copied back, so it stays as read from the business object when the
    ''' record was opened.
    ''' </summary>
    Private Sub GetUIData()
        With BusinessObject
            .Title = Title
            .Description = Description
            .Version = Version
            .StatisticType = StatisticType
            .Query = Query
            .DrillDownStatisticId = DrillDownStatisticId
            .ConcurTimeStamp = ConcurTimeStamp
            .ExpiresAfterNMinutes = ExpiresAfterNMinutes
            .WhereCondition = WhereCondition
        End With
    End Sub

    ''' <summary>
    ''' The property setters raise EditValueChanged and mark the form dirty; OpenRecord clears this
    ''' with DirtyReset afterwards.
    ''' </summary>
    Private Sub SetUIData()
        With BusinessObject
            Title = .Title
            Description = .Description
            Version = .Version
            StatisticType = .StatisticType
            Query = .Query
            DrillDownStatisticId = .DrillDownStatisticId
            CreatedDateTime = .CreatedDateTime
            ConcurTimeStamp = .ConcurTimeStamp
            ExpiresAfterNMinutes = .ExpiresAfterNMinutes
            WhereCondition = .WhereCondition
        End With
    End Sub

    ''' <summary>
    ''' Pairs each editor with the name of the property it edits and registers the pair with the
    ''' base form; the type lookup is registered here as well.
    ''' </summary>
    Private Sub DataBoundControlsInit()
        Me.AddDataBoundControl(TxtTitle, "Title")
        Me.AddDataBoundControl(TxtDescription, "Description")
        Me.AddDataBoundControl(TxtVersion, "Version")
        Me.AddDataBoundControl(lkpType, "StatisticType")

        Me.AddDataBoundControl(MEdtQuery, "Query")
        Me.AddDataBoundControl(CmbDrillDownStatisticId, "DrillDownStatisticId")
        Me.AddDataBoundControl(SpnEdtExpiresAfterNMinutes, "ExpiresAfterNMinutes")
        Me.AddDataBoundControl(MEdtWhereCondition, "WhereCondition")
    End Sub
    Public Property StatisticType As Integer
        Get
            Try
                ' Returns 0 when the lookup value cannot be converted to Integer, the same value
                ' that LoadListControls uses for no selection.
                Return lkpType.EditValue
            Catch
                Return 0
            End Try
        End Get
        Set(ByVal value As Integer)
            lkpType.EditValue = value
        End Set
    End Property

    ''' <summary>
    ''' Lazily creates a StatisticType and reloads it whenever its ID differs from the selected
    ''' type. Type 0 starts a blank record; a failed open clears the cache and throws an
    ''' ApplicationException naming the class and the error.
    ''' </summary>
    Public ReadOnly Property StatisticTy As Torvovia.Core.StatisticType
        Get
            If mStatisticTy Is Nothing Then
                mStatisticTy = New Torvovia.Core.StatisticType(Me.mSysArgs)
                mStatisticTy.AddNew()
            End If
            With mStatisticTy
                If CInt(.ID) <> StatisticType Then
                    If StatisticType = 0 Then
                        .AddNew()
                    Else
                        Dim rslt As IMethodResult = .OpenRecord(StatisticType)
                        If rslt.Result <> IMethodResult.MethodResultStatus.Success Then
                            mStatisticTy = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords &
                                                           " record. " & rslt.ErrorMessage)
                        End If
                    End If
                End If
            End With
            Return mStatisticTy
        End Get
    End Property

    Private Sub StatisticTypeControlLoad()
        ' The type lookup gets a blank item and is loaded with CreatedDateTime, so that property
        ' must be set before this runs.
        ControlLoadsModule.CmbStatisticTypeIdLoad(mSysArgs, lkpType, Torvovia.Interfaces.Constants.addItemIndex.BlankItem, CreatedDateTime)
    End Sub

    ''' <summary>
    ''' Reloads both lookups with a blank item and resets their values to 0, so any caller must set
    ''' the record's values afterwards.
    ''' </summary>
    Public Sub LoadListControls()
        ControlLoadsModule.CmbStatisticIdLoad(mSysArgs, CmbDrillDownStatisticId, Torvovia.Interfaces.Constants.addItemIndex.BlankItem)
        DrillDownStatisticId = 0
        StatisticTypeControlLoad()
        StatisticType = 0
    End Sub

    Private Sub BindDataToGrid(data As DataTable)
        With Me.GridControlResults
            ' The data source and columns are cleared first, so columns are rebuilt from the new
            ' table rather than kept from an earlier query.
            .DataSource = Nothing
            Dim view As DevExpress.XtraGrid.Views.Grid.GridView = CType(.DefaultView, DevExpress.XtraGrid.Views.Grid.GridView)
            view.Columns.Clear()

            .DataMember = String.Empty
            .DataSource = data
            With view
                If .Columns.Count > 0 Then
                    For Each column As DevExpress.XtraGrid.Columns.GridColumn In .Columns
                        Select Case column.ColumnType.Name
                            Case "DateTime"
                                ' DateTime columns get a fixed display format; other columns keep
                                ' the grid's default formatting.
                                column.DisplayFormat.FormatString = "dd MM yy hh:mm:ss tt"
                        End Select
                    Next
                End If
                ' With auto width off, BestFitColumns sizes each column to its content instead of
                ' squeezing all columns into the grid's width.
                .OptionsView.ColumnAutoWidth = False
                .BestFitColumns()
            End With
        End With
    End Sub

    Private Sub lkpType_EditValueChanged(sender As Object, e As EventArgs) Handles lkpType.EditValueChanged
        Try
            DirtyChanged()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub lkpType_Validated(sender As Object, e As EventArgs) Handles lkpType.Validated
        UIHasErrors()
    End Sub
End Class
