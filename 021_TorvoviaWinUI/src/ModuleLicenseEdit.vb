' Edits a single ModuleLicense record by copying values between four editors, some held fields and
' the business object. OpenRecord loads a record or creates one for key 0, fills the editors with
' SetUIData, then sets Id and OldId and clears the dirty state. SaveRecord validates through
' FormIsValid and UIHasErrors, reloads the stored row by OldId, lays the editor values over it
' with GetUIData and saves. Every constructor runs NewCommon before any record is opened, because
' it sets mSysArgs, the object-events source and a default ModuleLicense. Change notices for
' ModuleLicense objects close the form when its record is deleted or voided.
Imports System.Reflection
Imports System.ComponentModel
Imports DevExpress.XtraEditors
Imports DevExpress.Utils
Imports DevExpress.XtraBars
Imports DevExpress.XtraTab

Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports Torvovia.WinUI.BaseForms

Public Class ModuleLicenseEdit

    Private mListSource As IFormListHelper

#Region "Variables"

    ''' <summary>
    ''' Becomes True on the first FirstFocusSet call. After that, a call without override leaves
    ''' focus where it is.
    ''' </summary>
    Private mbFirstFocusSet As Boolean
    ''' <summary>
    ''' Backs Id and holds the key of the record on screen. It is 0 for a new record until a save
    ''' replaces it with the stored ID, and the object-events handler compares it with deleted IDs.
    ''' </summary>
    Private mKeyValue As Object
    ''' <summary>
    ''' Key last loaded or saved. SaveRecord reloads this row before writing, so the business object
    ''' starts from the stored values and not the edited ones.
    ''' </summary>
    Private mOldKeyValue As Object
    ''' <summary>
    ''' When nonzero, a successful save sends this number and the record's Id through
    ''' ObjectEvents.SendMessage. A value of 0 sends nothing.
    ''' </summary>
    Private mnMessageID As Integer

#Region "Event Definitions"


    ''' <summary>
    ''' Raised by the Id setter only when the new key differs by Object.Equals. The form handles it
    ''' itself to refresh the tabs.
    ''' </summary>
    Public Event IdChanged(ByVal value As Object)

#End Region

#End Region

#Region "Handlers"

    ''' <summary>
    ''' AddNew does nothing when CanIMoveOn refuses, and cancel is left untouched either way.
    ''' </summary>
    Private Sub ModuleLicenseEdit_AddButtonClicked(ByRef cancel As Boolean) Handles Me.AddButtonClicked
        AddNew()
    End Sub

    Private Sub ModuleLicenseEdit_SaveButtonClicked(ByRef cancel As Boolean) Handles Me.SaveButtonClicked
        Try
            ' A failed save leaves the form open, because SaveRecord has already shown the reason.
            If Not SaveRecord() Then
                Return
            End If

            If MyBase.SaveClosesForm Then
                MyBase.Close()
            End If
        Catch ex As Exception
            mSysArgs.ShowErr(MethodBase.GetCurrentMethod.Name, ex)
        End Try

    End Sub

    Private Sub ModuleLicenseEdit_CancelButtonClicked(ByRef cancel As Boolean) Handles Me.CancelButtonClicked
        Try
            MyBase.Close()
        Catch ex As Exception
            mSysArgs.ShowErr(MethodBase.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    Private Sub ModuleLicenseEdit_DoOpenRecord(ByVal recordId As Object, ByRef cancel As Boolean) Handles Me.DoOpenRecord
        ' recordId must convert with CInt or this throws. A failed open sets cancel so the caller
        ' learns no record was loaded.
        cancel = Not OpenRecord(CInt(recordId))
    End Sub

    Private Sub ModuleLicenseEdit_DoSaveRecord(ByRef cancel As Boolean) Handles Me.DoSaveRecord
        Try
            cancel = Not SaveRecord()
        Catch ex As Exception
            ' An exception counts as a failed save, so cancel is set before the error is shown.
            cancel = True
            mSysArgs.ShowErr(MethodBase.GetCurrentMethod.Name, ex)
        End Try
    End Sub


    Private Sub ModuleLicenseEdit_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            ' Builds the form icon from the image stored under the type name "ModuleLicense". Any
            ' failure, such as a missing image, keeps the default icon.
            Me.Icon = ObjectImageManager.IconFromBitmap(DirectCast(ObjectImageManager.LoadObjectImage(GetType(ModuleLicense).Name), Bitmap))
        Catch
            'Eat it!
        End Try
    End Sub


    Private Sub ModuleLicenseEdit_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Try
            ' Passing True forces focus to the module key editor on every showing, whatever an
            ' earlier call did.
            FirstFocusSet(True)
        Catch
            'Eat it!
        End Try
    End Sub


    Private Sub ModuleLicenseEdit_IdChanged(value As Object) Handles Me.IdChanged
        Try
            BaseTabsRefresh()
        Catch ex As Exception
            mSysArgs.ShowErr(MyBase.Name & "." & MethodBase.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    Private Sub ModuleLicenseEdit_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Try
            ' When CanIMoveOn refuses, both the base flag FormClosingCancel and e.Cancel are set.
            ' The close stops, and code that asked for it can see that it was refused.
            If CanIMoveOn() = False Then
                FormClosingCancel = True
                e.Cancel = True
                Return
            End If

            e.Cancel = False
            BaseTabsClose()

        Catch ex As Exception
            mSysArgs.ShowErr(MyBase.Name & "." & MethodBase.GetCurrentMethod.Name, ex)
        End Try
    End Sub

#End Region

#Region "Sub New"

    Public Sub New()
        ' Uses the shared SysArgsCommon from BaseBusinessClass, so this form works without a
        ' caller-supplied context.
        Me.New(BaseBusinessClass.SysArgsCommon, Nothing)
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments)
        Me.New(sysArgs, Nothing)
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal listSource As IFormListHelper)

        ' This call is required by the Windows Form Designer.
        Me.InitializeComponent()

        ' NewCommon must come after InitializeComponent, because DataBoundControlsInit refers to
        ' editors that the designer creates.
        NewCommon(sysArgs, listSource)

    End Sub

    Public Sub New(ByVal licenseObject As ModuleLicense)
        Me.New(licenseObject, Nothing)
    End Sub

    Public Sub New(ByVal licenseObject As ModuleLicense, ByVal listSource As IFormListHelper)

        ' This call is required by the Windows Form Designer.
        Me.InitializeComponent()

        ' Only the license's SysArgs is taken here. NewCommon then creates the form's own
        ' ModuleLicense if DataObject is empty.
        If licenseObject Is Nothing Then Throw New ArgumentNullException("businessObject", "businessObject is null.")

        NewCommon(licenseObject.SysArgs, listSource)

    End Sub

    Private Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal listSource As IFormListHelper)

        ' A form without system arguments can't show errors or reach object events, so it is
        ' refused at once.
        If sysArgs Is Nothing Then Throw New ArgumentNullException("sysArgs", "sysArgs is null.")

        mSysArgs = sysArgs
        ' Assigning objObjectEvents hooks the handlers declared with Handles objObjectEvents.
        ' Change notices reach this form from now until FormClosed clears the field.
        Me.objObjectEvents = sysArgs.ObjectEvents

        ' A DataObject that is already present is kept. Otherwise a new ModuleLicense bound to the
        ' same sysArgs is created.
        If DataObject Is Nothing Then
            DataObject = New ModuleLicense(sysArgs)
        End If

        DataBoundControlsInit()

        ' Adds the form to Application.Forms, and FormClosed removes it.
        Application.Forms.Add(Me)

    End Sub

#End Region

#Region "Form Close"

    Private Sub ModuleLicenseEdit_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        ' Clearing objObjectEvents detaches its handlers, so a closed form no longer reacts to
        ' change notices. mSysArgs is cleared too, so no handler that uses it may run after this.
        Me.objObjectEvents = Nothing
        mListSource = Nothing
        mSysArgs = Nothing
        Application.Forms.Remove(Me)
    End Sub

#End Region

#Region "Properties"

    <Browsable(False)>
    Public Property BusinessObject As ModuleLicense
        Get
            ' Returns Nothing instead of throwing when DataObject is empty or holds another type.
            ' IsNew, UIHasErrors and FormIsValid test for that case.
            If TypeOf (Me.DataObject) Is ModuleLicense Then
                Return CType(Me.DataObject, ModuleLicense)
            Else
                Return Nothing
            End If
        End Get
        Set(ByVal value As ModuleLicense)
            Me.DataObject = value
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


    Public Overrides Property Id As Object
        Get
            Return mKeyValue
        End Get
        Set(ByVal value As Object)
            ' Object.Equals accepts Nothing on either side and compares boxed values by value.
            ' Setting 5 twice raises IdChanged once, but a boxed Integer 5 and a Long 5 count as
            ' different.
            Dim bChanged As Boolean = Not Object.Equals(mKeyValue, value)
            mKeyValue = value
            If bChanged Then RaiseEvent IdChanged(value)
        End Set
    End Property


    Public Property ModuleKey As String
        Get
            Try
                ' If EditValue can't convert, CType throws and the Catch returns "". A Nothing
                ' EditValue converts to Nothing, not to "".
                Return CType(TxtModuleKey.EditValue, String)
            Catch
                Return ""
            End Try
        End Get
        Set(ByVal value As String)
            ' Null and empty both store "", so after any set the editor never holds Nothing.
            If String.IsNullOrEmpty(value) Then
                TxtModuleKey.EditValue = ""
            Else
                TxtModuleKey.EditValue = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Reads and writes the module name editor with the same conversion and empty-string rules as
    ''' ModuleKey.
    ''' </summary>
    Public Property ModuleName As String
        Get
            Try
                Return CType(TxtModuleName.EditValue, String)
            Catch
                Return ""
            End Try
        End Get
        Set(ByVal value As String)
            If String.IsNullOrEmpty(value) Then
                TxtModuleName.EditValue = ""
            Else
                TxtModuleName.EditValue = value
            End If
        End Set
    End Property
    Public Property ValidationKey As Integer
        Get
            Try
                ' CType follows VB conversion rules: "42" becomes 42, 3.5 becomes 4 (banker's
                ' rounding), and Nothing gives 0. Non-numeric text throws, and the Catch returns
                ' 0.
                Return CType(TxtValidationKey.EditValue, Integer)
            Catch
                Return 0
            End Try
        End Get
        Set(ByVal value As Integer)
            TxtValidationKey.EditValue = value
        End Set
    End Property
    ''' <summary>
    ''' Reads and writes the memo editor with the same conversion and empty-string rules as
    ''' ModuleKey.
    ''' </summary>
    Public Property LicenseInfo As String
        Get
            Try
                Return CType(MEdtLicenseInfo.EditValue, String)
            Catch
                Return ""
            End Try
        End Get
        Set(ByVal value As String)
            If String.IsNullOrEmpty(value) Then
                MEdtLicenseInfo.EditValue = ""
            Else
                MEdtLicenseInfo.EditValue = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' DeletedDate and ConcurTimeStamp have no editor. They carry the business object's values from
    ''' SetUIData to GetUIData, so a save writes them back as they were loaded.
    ''' </summary>
    Dim mdteDeletedDate As DateTime
    Public Property DeletedDate As DateTime
        Get
            Return mdteDeletedDate
        End Get
        Set(ByVal value As DateTime)
            mdteDeletedDate = value
        End Set
    End Property
    Dim mwConcurTimeStamp() As Byte
    ''' <summary>
    ''' Holds the stamp loaded with the record until GetUIData hands it back. After a successful
    ''' save it is replaced by the stamp the object returns.
    ''' </summary>
    Public Property ConcurTimeStamp As Byte()
        Get
            Return mwConcurTimeStamp
        End Get
        Set(value As Byte())
            mwConcurTimeStamp = value
        End Set
    End Property

    Dim mdteCreatedDateTime As DateTime
    ''' <summary>
    ''' Filled from the business object on open, but GetUIData never copies it back.
    ''' </summary>
    Public Property CreatedDateTime As DateTime
        Get
            Return mdteCreatedDateTime
        End Get
        Set(value As DateTime)
            mdteCreatedDateTime = value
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

#End Region

#Region "Methods"

    Public Sub LoadListControls()
    End Sub

    ''' <summary>
    ''' Passes an empty default-value list.
    ''' </summary>
    Public Sub OpenForm(ByVal recordId As Integer)
        OpenForm(recordId, New List(Of DefaultValue))
    End Sub

    Public Sub OpenForm(ByVal recordId As Integer, defaultValueList As List(Of DefaultValue))

        ' Defaults must be set before OpenRecord, which applies them only to a new record
        ' (recordId 0).
        Me.DefaultValues = defaultValueList

        ' On failure the form is closed and disposed without ever being shown, so the caller must
        ' not use it afterwards.
        If Me.OpenRecord(recordId) = False Then
            Me.Close()
            Me.Dispose()
            Return
        End If

        Me.BaseTabsRefresh()

        Me.Show()

    End Sub

    Public Sub AddNew()
        ' CanIMoveOn guards unsaved edits before the current record is replaced.
        If CanIMoveOn() = False Then Return
        If OpenRecord(0) Then
            DirtyReset()
            FirstFocusSet(True)
        End If
    End Sub

    Public Overloads Function OpenRecord(ByVal value As Integer) As Boolean

        If DataObject Is Nothing Then
            Throw New NullReferenceException("DataObject is not set, call Init first!")
        End If
        ' Key 0 means a new record. DataObject.AddNew is used and nothing is loaded, so 0 can
        ' never name a stored row.
        If value = 0 Then
            DataObject.AddNew()
            BaseEditRecordState = BaseForms.BaseEditForm.BaseEditRecordStateIndex.NewRecord
        Else

            Dim methodResult As IMethodResult = Me.BusinessObject.OpenRecord(value)

            ' A failed load sets the state to NoRecord and shows the reason. The editors keep
            ' their previous values.
            If methodResult.Result <> IMethodResult.MethodResultStatus.Success Then
                BaseEditRecordState = BaseForms.BaseEditForm.BaseEditRecordStateIndex.NoRecord
                mSysArgs.ShowErr(Me, methodResult)
                Return False
            Else
                BaseEditRecordState = BaseForms.BaseEditForm.BaseEditRecordStateIndex.ExistingRecord
            End If
        End If

        Me.CreatedDateTime = Me.BusinessObject.CreatedDateTime

        Me.LoadListControls()

        ' Filling the editors fires each EditValueChanged and therefore DirtyChanged. The
        ' DirtyReset below clears that effect.
        Me.SetUIData()

        If BaseEditRecordState = BaseForms.BaseEditForm.BaseEditRecordStateIndex.NewRecord Then
            ' Defaults come after SetUIData so they overwrite the blank new-record values instead
            ' of being overwritten by them.
            Me.ApplyDefaultValues(Me)
        End If

        ' Id raises IdChanged only when the key changes. Example: opening record 12 while a new
        ' record is on screen moves Id from 0 to 12 and sets OldId to 12.
        Me.Id = value
        Me.OldId = value

        Me.DirtyReset()

        ' Validating now shows error marks as soon as the record appears. The result is discarded
        ' here.
        Me.UIHasErrors()

        Return True

    End Function


    Public Overrides Function IsNew() As System.Boolean
        If BusinessObject Is Nothing Then Return False
        Return BusinessObject.IsNew
    End Function

    ''' <summary>
    ''' To save changed set the ID 
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Overrides Function SaveRecord() As Boolean

        ' FormIsValid copies the editors into the business object and validates it. Only Success
        ' lets the save continue, so any reported error, even a mild one, stops it.
        Dim methodResult As IMethodResult = Me.FormIsValid
        If methodResult.Result <> IMethodResult.MethodResultStatus.Success Then
            mSysArgs.ShowErr(Me, methodResult)
            Return False
        End If

        With Me.BusinessObject
            ' For an existing record, the stored row is reloaded by OldId before the editor values
            ' are laid over it. HasChanges then compares against stored data, and GetUIData passes
            ' the form's ConcurTimeStamp back in.
            If .IsNew = False Then
                methodResult = .OpenRecord(Me.OldId)
                If methodResult.Result <> IMethodResult.MethodResultStatus.Success Then
                    mSysArgs.ShowErr(Me, methodResult)
                    Return False
                End If
            End If

            Me.GetUIData()

            ' When nothing differs, no save is made, but the dirty state is still reset, the
            ' message is sent and True is returned.
            If .HasChanges Then

                methodResult = .SaveRecord
                Select Case methodResult.Result
                    ' Warnings also block the save and keep the form's key unchanged.
                    Case IMethodResult.MethodResultStatus.Warning
                        mSysArgs.ShowErr(Me, methodResult)
                        Return False

                    Case IMethodResult.MethodResultStatus.DBConCurrencyError
                        ' Both choices return False here. OK also opens the stored record in a
                        ' second form.
                        If MessageBoxShow(methodResult.ErrorMessage & vbNewLine &
                            "Re-open this record now?", Text, MessageBoxButtons.OKCancel,
                            Windows.Forms.MessageBoxIcon.Question) = Windows.Forms.DialogResult.OK Then
                            ' The second form uses this form's sysArgs and the same key. Setting
                            ' frm to Nothing only drops the local reference, and the form it shows
                            ' stays open.
                            Dim frm As New ModuleLicenseEdit(mSysArgs)
                            frm.OpenForm(CInt(Me.Id))
                            frm.Text = "Re-opened: " & frm.Text
                            frm = Nothing
                        End If
                        Return False

                    Case IMethodResult.MethodResultStatus.Failed
                        mSysArgs.ShowErr(Me, methodResult)
                        Return False
                    ' Success falls through to the key update below, while every other status
                    ' returns False.
                    Case IMethodResult.MethodResultStatus.Success
                    Case Else
                        mSysArgs.ShowErr(Me, methodResult)
                        Return False
                End Select

                ' SavingParentRecord is set only around the key update. Setting Id raises
                ' IdChanged when a new record gets its stored ID, for example when 0 becomes 37.
                Me.SavingParentRecord = True

                Me.Id = .ID
                ' OldId takes the new key so the next save reloads this stored row.
                Me.OldId = CInt(Me.Id)
                ' The stamp returned by the save replaces the loaded one, so the next GetUIData
                ' passes the current stamp.
                Me.ConcurTimeStamp = .ConcurTimeStamp
                Me.BaseEditRecordState = Torvovia.WinUI.BaseForms.BaseEditForm.BaseEditRecordStateIndex.ExistingRecord

                Me.SavingParentRecord = False

            End If

            If ShowBaseTabControl Then
            End If

            DirtyReset()

        End With

        ' The message carries Id as text. If the object's SysArgs has no ObjectEvents, nothing is
        ' sent, but the save still returns True.
        If mnMessageID <> 0 Then
            If BusinessObject.SysArgs.ObjectEvents Is Nothing = False Then
                BusinessObject.SysArgs.ObjectEvents.SendMessage(mnMessageID, Me.Id.ToString())
            End If
        End If

        Return True


    End Function

    Public Sub FirstFocusSet(ByVal override As Boolean)
        Try
            ' Without override, only the first call moves focus. With override, every call
            ' refocuses the module key editor.
            If Not mbFirstFocusSet Or override Then
                mbFirstFocusSet = True
                ' NOTE: FirstFocusSet will be called when form updates, etc, we want to return to the major control
                TxtModuleKey.Focus()
            End If
        Catch
            'Eat it, it not a show stopper
        End Try
    End Sub

    Public Function UIHasErrors() As IMethodResult

        ' Old marks are cleared first, so fields that have been fixed lose their marks even when
        ' the business object is missing.
        ErrorsClear()

        If BusinessObject Is Nothing Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Business Object not set.")
        End If


        ' Copies the editor values into the business object so validation sees what is on screen.
        ' Leaving a field therefore changes the object before any save.
        Me.GetUIData()

        Dim errors As List(Of IValidateRecordResult) = BusinessObject.ValidateRecord

        'Set error LED's and description in tab page.
        Me.AddErrorsToUI(errors)

        'Return most severe error to caller.
        If errors.Count > 0 Then
            Return New MethodResult(errors)
        Else
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End If

    End Function

#End Region

#Region "Client UI"

    ''' <summary>
    ''' Pairs each editor with a ModuleLicense property name. NameOf keeps these names matched when
    ''' a property is renamed.
    ''' </summary>
    Private Sub DataBoundControlsInit()
        'Type in your datasources here

        AddDataBoundControl(TxtModuleKey, NameOf(ModuleLicense.ModuleKey))
        AddDataBoundControl(TxtModuleName, NameOf(ModuleLicense.ModuleName))
        AddDataBoundControl(TxtValidationKey, NameOf(ModuleLicense.ValidationKey))
        AddDataBoundControl(MEdtLicenseInfo, NameOf(ModuleLicense.LicenseInfo))
    End Sub


#Region "Handlers"

    ''' <summary>
    ''' Every edit marks the form dirty. This also fires while SetUIData loads values, and
    ''' OpenRecord clears that afterwards.
    ''' </summary>
    Private Sub TxtModuleKey_EditValueChanged(sender As Object, e As EventArgs) Handles TxtModuleKey.EditValueChanged
        Try
            DirtyChanged()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub
    ''' <summary>
    ''' Leaving a field revalidates the whole record, so marks on other fields are updated too.
    ''' </summary>
    Private Sub TxtModuleKey_Validated(sender As Object, e As EventArgs) Handles TxtModuleKey.Validated
        UIHasErrors()
    End Sub

    Private Sub TxtModuleName_EditValueChanged(sender As Object, e As EventArgs) Handles TxtModuleName.EditValueChanged
        Try
            DirtyChanged()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub
    Private Sub TxtModuleName_Validated(sender As Object, e As EventArgs) Handles TxtModuleName.Validated
        UIHasErrors()
    End Sub

    Private Sub TxtValidationKey_EditValueChanged(sender As Object, e As EventArgs) Handles TxtValidationKey.EditValueChanged
        Try
            DirtyChanged()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub
    Private Sub TxtValidationKey_Validated(sender As Object, e As EventArgs) Handles TxtValidationKey.Validated
        UIHasErrors()
    End Sub

    Private Sub MEdtLicenseInfo_EditValueChanged(sender As Object, e As EventArgs) Handles MEdtLicenseInfo.EditValueChanged
        Try
            DirtyChanged()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub
    Private Sub MEdtLicenseInfo_Validated(sender As Object, e As EventArgs) Handles MEdtLicenseInfo.Validated
        UIHasErrors()
    End Sub

#End Region

#End Region

#Region "Mini Form"

#Region "Form Attributes"

    Private Sub XtraTabCtrlBase_SelectedPageChanged(sender As Object, e As TabPageChangedEventArgs) Handles XtraTabCtrlBase.SelectedPageChanged
        Try
            BaseTabsRefresh()
        Catch ex As Exception
            mSysArgs.ShowErr(Me.Name & "." & MethodBase.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    Private Sub BaseTabsRefresh()
        If Me.ShowBaseTabControl Then
            Dim strTabPage As String = Me.XtraTabCtrlBase.SelectedTabPage.Name
        End If
    End Sub

    Private Sub BaseTabsClose()

    End Sub
#End Region

#End Region

#Region "Form Events"

    ''' <summary>
    ''' Only ModuleLicense notices are handled, and ObjectType is compared case-sensitively with
    ''' that literal.
    ''' </summary>
    Private Sub objObjectEvents_evtObjectChanged(ByVal ObjectType As String, ByVal Action As IObjectEvents.zalbeRexAction, ByVal Values As Object) Handles objObjectEvents.evtObjectChanged
        Try
            Select Case ObjectType
                Case "ModuleLicense"
                    Select Case Action
                        Case IObjectEvents.zalbeRexAction.rDelete
                            ' Any IList goes to the loop, but CType needs a List(Of Integer).
                            ' Another list type throws, and the Catch below shows the error.
                            If TypeOf Values Is IList Then
                                For Each nID As Integer In CType(Values, List(Of Integer))
                                    ' Compares against the boxed key, and the form closes on the
                                    ' first matching ID.
                                    If mKeyValue.Equals(nID) Then
                                        Me.Close()
                                        Return
                                    End If
                                Next
                            Else
                                ' A single value goes through CInt. For example, Values 12 closes
                                ' the form only while it shows record 12.
                                Dim nVoucherNo As Integer = CInt(Values)
                                If mKeyValue.Equals(nVoucherNo) Then
                                    Me.Close()
                                End If
                            End If

                        ' A void notice closes the form whatever record it shows.
                        Case IObjectEvents.zalbeRexAction.rVoid
                            Me.Close()
                    End Select
            End Select
        Catch ex As Exception
            mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & MethodBase.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    Private Sub objObjectEvents_evtSendMessage(ByVal messageNumber As Long, ByVal Message As Object) Handles objObjectEvents.evtSendMessage

    End Sub

#End Region

#Region "Helper Methods"

    ''' <summary>
    ''' Moves focus only when no earlier call has done so.
    ''' </summary>
    Private Sub FirstFocusSet()
        FirstFocusSet(False)
    End Sub

#End Region

#Region "Logic"

    ''' <summary>
    ''' Adds only the missing-object check before UIHasErrors, which repeats that check.
    ''' </summary>
    Private Function FormIsValid() As IMethodResult

        If BusinessObject Is Nothing Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Failed, "Business Object not set.")
        End If

        Return Me.UIHasErrors

    End Function

#End Region

#Region "Methods"


    ''' <summary>
    ''' Writes the editor values, DeletedDate and ConcurTimeStamp into the business object.
    ''' CreatedDateTime is not written back.
    ''' </summary>
    Private Sub GetUIData()

        With Me.BusinessObject
            .ModuleKey = Me.ModuleKey
            .ModuleName = Me.ModuleName
            .ValidationKey = Me.ValidationKey
            .LicenseInfo = Me.LicenseInfo
            .DeletedDate = Me.DeletedDate
            .ConcurTimeStamp = Me.ConcurTimeStamp

        End With

    End Sub


    ''' <summary>
    ''' Does the reverse of GetUIData and also copies CreatedDateTime. Each editor assignment fires
    ''' its EditValueChanged handler.
    ''' </summary>
    Private Sub SetUIData()

        With Me.BusinessObject
            Me.ModuleKey = .ModuleKey
            Me.ModuleName = .ModuleName
            Me.ValidationKey = .ValidationKey
            Me.LicenseInfo = .LicenseInfo
            Me.DeletedDate = .DeletedDate
            Me.ConcurTimeStamp = .ConcurTimeStamp
            Me.CreatedDateTime = .CreatedDateTime
        End With

    End Sub


#End Region

End Class
