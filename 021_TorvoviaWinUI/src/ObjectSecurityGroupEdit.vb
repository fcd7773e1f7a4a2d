Imports DevExpress.Accessibility
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Repository
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports Torvovia.WinUI.BaseForms

Public Class ObjectSecurityGroupEdit
    Inherits BaseEditForm
#Region "Events"
    ''' <summary>
    '''     Handles the AddButtonClicked event of the ObjectSecurityGroupEdit control.
    ''' </summary>
    ''' <param name="cancel">if set to <c>true</c> This Event is to Be cancelled.</param>
    Private Sub ObjectSecurityGroupEdit_AddButtonClicked(ByRef cancel As Boolean) _
    Handles Me.AddButtonClicked
        AddNew()
    End Sub

    ''' <summary>
    '''     Handles the SaveButtonClicked event of the ObjectSecurityGroupEdit control.
    ''' </summary>
    ''' <param name="cancel">if set to <c>true</c> This Event is to Be cancelled.</param>
    Private Sub ObjectSecurityGroupEdit_SaveButtonClicked(ByRef cancel As Boolean) _
    Handles Me.SaveButtonClicked
        Try
            ' A failed save keeps the form open. A successful one closes it only when
            ' SaveClosesForm is set, and OpenForm clears that flag.
            If SaveRecord() = False Then Exit Sub
            If SaveClosesForm Then Me.Close()
        Catch ex As Exception
            mSysArgs.ShowErr(Reflection.MethodInfo.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    ''' <summary>
    '''     Handles the CancelButtonClicked event of the ObjectSecurityGroupEdit control.
    ''' </summary>
    ''' <param name="cancel">if set to <c>true</c> This Event is to Be cancelled.</param>
    Private Sub ObjectSecurityGroupEdit_CancelButtonClicked(ByRef cancel As Boolean) _
    Handles Me.CancelButtonClicked
        Try
            Me.Close()
        Catch ex As Exception
            mSysArgs.ShowErr(Reflection.MethodInfo.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    ''' <summary>
    '''     Handles the DoOpenRecord event of the ObjectSecurityGroupEdit control.
    ''' </summary>
    ''' <param name="id">The unique identifier of the object to be loaded.</param>
    ''' <param name="cancel">if set to <c>true</c> The even has been canceled.</param>
    Private Sub ObjectSecurityGroupEdit_DoOpenRecord(ByVal id As Object, ByRef cancel As Boolean) _
    Handles Me.DoOpenRecord
        ' The id must convert to Integer. The event is cancelled when the record could not be
        ' opened.
        cancel = (OpenRecord(CType(id, Integer)) = False)
    End Sub

    ''' <summary>
    '''     Handles the DoSaveRecord event of the ObjectSecurityGroupEdit control.
    ''' </summary>
    ''' <param name="cancel">if set to <c>true</c> This Event is to Be cancelled.</param>
    Private Sub ObjectSecurityGroupEdit_DoSaveRecord(ByRef cancel As Boolean) _
    Handles Me.DoSaveRecord
        Try
            ' The caller is told to cancel when validation or saving fails.
            cancel = (SaveRecord() = False)

        Catch ex As Exception
            cancel = True
            mSysArgs.ShowErr(Reflection.MethodInfo.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    ''' <summary>
    '''     Handles the Load event of the ObjectSecurityGroupEdit control.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="EventArgs" /> instance containing the event data.</param>
    Private Sub ObjectSecurityGroupEdit_Load(ByVal sender As Object, ByVal e As EventArgs) _
        Handles MyBase.Load
        Try
            ' Any failure loading the icon is ignored, and the form keeps its default icon.
            Me.Icon = ObjectImageManager.IconFromBitmap(CType(ObjectImageManager.LoadObjectImage(GetType(ObjectSecurityGroup).Name), System.Drawing.Bitmap))
        Catch
        End Try
    End Sub

    ''' <summary>
    '''     Handles the Shown event of the ObjectSecurityGroupEdit control.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="EventArgs" /> instance containing the event data.</param>
    Private Sub ObjectSecurityGroupEdit_Shown(ByVal sender As Object, ByVal e As EventArgs) _
        Handles MyBase.Shown
        Try
            ' The override forces focus even if focus was set before.
            FirstFocusSet(True)
        Catch
        End Try
    End Sub

    ''' <summary>
    '''     Handles the <see cref="E:IdChanged" /> event of the ObjectSecurityGroupEdit control.
    ''' </summary>
    ''' <param name="value">The value.</param>
    Private Sub ObjectSecurityGroupEdit_IdChanged(ByVal value As Object) _
        Handles Me.IdChanged
        Try
            ' Both lists reload for the new key before the tabs are refreshed.
            AppUserGroupCheckedListControlLoad()
            ObjectSecurityCheckedListControlLoad()
            BaseTabsRefresh()
        Catch ex As Exception
            mSysArgs.ShowErr(Name & "." & Reflection.MethodBase.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    ''' <summary>
    '''     Handles the <see cref="E:FormClosing" /> event of the ObjectSecurityGroupEdit control.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="FormClosingEventArgs" /> instance containing the event data.</param>
    Private Sub ObjectSecurityGroupEdit_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) _
        Handles Me.FormClosing
        Try
            ' When CanIMoveOn refuses, the cancel is recorded in FormClosingCancel as well as in
            ' e.Cancel, and the list caches are kept.
            If Not CanIMoveOn() Then
                FormClosingCancel = True
                e.Cancel = True
                Exit Sub
            End If
            e.Cancel = False

            ' The list control caches are cleared only once the close is going ahead.
            Me.BaseTabsClose()

        Catch ex As Exception
            mSysArgs.ShowErr(Name & "." & Reflection.MethodBase.GetCurrentMethod.Name, ex)
        End Try
    End Sub
#End Region

#Region "Constructor"
    ''' <summary>
    '''     Initializes a new instance of the <see cref="ObjectSecurityGroupEdit" /> class.
    ''' </summary>
    Public Sub New()
        Me.New(BaseBusinessClass.SysArgsCommon, Nothing)
    End Sub

    ''' <summary>
    '''     Initializes a new instance of the <see cref="ObjectSecurityGroupEdit" /> class.
    ''' </summary>
    ''' <param name="sysArgs">The system arguments.</param>
    Public Sub New(ByVal sysArgs As ISystemArguments)
        Me.New(sysArgs, Nothing)
    End Sub

    ''' <summary>
    '''     Initializes a new instance of the <see cref="ObjectSecurityGroupEdit" /> class.
    ''' </summary>
    ''' <param name="sysArgs">The system arguments.</param>
    ''' <param name="listSource">The list source.</param>
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal listSource As IFormListHelper)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        NewCommon(sysArgs, listSource)
    End Sub

    ''' <summary>
    '''     Initializes a new instance of the <see cref="ObjectSecurityGroupEdit" /> class.
    ''' </summary>
    ''' <param name="businessObject">The business object.</param>
    Public Sub New(ByVal businessObject As ObjectSecurityGroup)
        Me.New(businessObject, Nothing)
    End Sub

    ''' <summary>
    '''     Initializes a new instance of the <see cref="ObjectSecurityGroupEdit" /> class.
    ''' </summary>
    ''' <param name="businessObject">The business object.</param>
    ''' <param name="listSource">The list source.</param>
    ''' <exception cref="System.ArgumentNullException">businessObject - businessObject is null.</exception>
    Public Sub New(ByVal businessObject As ObjectSecurityGroup, ByVal listSource As IFormListHelper)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' This check runs after InitializeComponent, so the controls already exist when it throws.
        If businessObject Is Nothing Then Throw New ArgumentNullException("businessObject", "businessObject is null.")
        NewCommon(businessObject.SysArgs, listSource)
    End Sub

    ''' <summary>
    '''     Initializes a new instance of the <see cref="ObjectSecurityGroupEdit" /> class.
    ''' </summary>
    ''' <param name="sysArgs">The system arguments.</param>
    ''' <param name="listSource">The list source.</param>
    ''' <exception cref="System.ArgumentNullException">sysArgs - sysArgs is null.</exception>
    Private Sub NewCommon(ByVal sysArgs As ISystemArguments, ByVal listSource As IFormListHelper)

        ' Every constructor path comes through here. The parameterless constructor uses
        ' BaseBusinessClass.SysArgsCommon.
        If sysArgs Is Nothing Then Throw New ArgumentNullException("sysArgs", "sysArgs is null.")

        'Set the system args.
        mSysArgs = sysArgs

        'Set up the object events.
        objObjectEvents = sysArgs.ObjectEvents

        'Setup an class to handle our data.
        If DataObject Is Nothing Then DataObject = New ObjectSecurityGroup(sysArgs)

        'Pair the form controls with the data
        DataBoundControlsInit()

        ' Add any initialization after the InitializeComponent() call.
        Application.Forms.Add(Me)

    End Sub

    ''' <summary>
    '''     Handles the FormClosed event of the ObjectSecurityGroupEdit control.
    ''' </summary>
    ''' <param name="sender">The source of the event.</param>
    ''' <param name="e">The <see cref="FormClosedEventArgs" /> instance containing the event data.</param>
    ''' <remarks></remarks>
    Private Sub ObjectSecurityGroupEdit_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) _
    Handles Me.FormClosed
        ' Assigning Nothing to a WithEvents field detaches its handlers, so object events stop
        ' reaching a closed form. Removing the form from Application.Forms releases the reference
        ' NewCommon added.
        Me.objObjectEvents = Nothing
        mListSource = Nothing
        mSysArgs = Nothing
        Application.Forms.Remove(Me)
    End Sub
#End Region

#Region "IdChanged Event"
    ''' <summary>
    '''     Represents the method that handles the <see cref="E:IdChanged" /> event of the
    '''     <see cref="ObjectSecurityGroupEdit" /> class.
    ''' </summary>
    ''' <param name="value">The value.</param>
    Public Event IdChanged(ByVal value As Object)
#End Region

#Region "Properties"
    ''' <summary>
    '''     Gets or sets the business object.
    ''' </summary>
    ''' <value>The business object.</value>
    <System.ComponentModel.Browsable(False)> _
    Public Property BusinessObject() As ObjectSecurityGroup
        Get
            ' Returns Nothing when DataObject is unset or of another type. Callers test for that.
            If TypeOf Me.DataObject Is ObjectSecurityGroup Then
                Return CType(Me.DataObject, ObjectSecurityGroup)
            Else
                Return Nothing
            End If
        End Get
        Set(ByVal value As ObjectSecurityGroup)
            Me.DataObject = value
        End Set
    End Property

    ''' <summary>
    ''' 0 means no message is sent after a save.
    ''' </summary>
    Private mnMessageID As Integer
    ''' <summary>
    '''     Gets or sets the message identifier.
    ''' </summary>
    ''' <value>The message identifier.</value>
    <System.ComponentModel.Browsable(False)> _
    Public Property MessageID() As Integer
        Set(ByVal value As Integer)
            mnMessageID = value
        End Set
        Get
            Return mnMessageID
        End Get
    End Property

    Private mKeyValue As Object
    ''' <summary>
    '''     Gets or sets the id.
    ''' </summary>
    ''' <value>The id.</value>
    Public Overrides Property Id() As Object
        Get
            Return mKeyValue
        End Get
        Set(ByVal value As Object)
            ' IdChanged fires only when the new value differs from the current one, so reopening
            ' the same id leaves both checked lists as they are. Object.Equals treats two boxed
            ' Integers with the same value as equal.
            Dim idChanged As Boolean = Not [Object].Equals(mKeyValue, value)
            mKeyValue = value
            If idChanged Then RaiseEvent IdChanged(value)
        End Set
    End Property

    ''' <summary>
    '''     Gets or sets the name of the Object Security Group.
    ''' </summary>
    ''' <value>The name of the Object Security Group.</value>
    Public Property ObjectSecurityGroupName() As String
        Get
            Try
                ' A non-string EditValue gives "". A null EditValue gives Nothing.
                Return CType(TxtObjectSecurityGroupName.EditValue, String)
            Catch
                Return ""
            End Try
        End Get
        Set(ByVal value As String)
            ' Nothing or an empty string is stored as "", so this setter never puts a null into
            ' the editor.
            If String.IsNullOrEmpty(value) Then
                TxtObjectSecurityGroupName.EditValue = ""
            Else
                TxtObjectSecurityGroupName.EditValue = value
            End If
        End Set
    End Property

    Private mdteCreatedDateTime As Date
    ''' <summary>
    '''     Gets or sets the created date time.
    ''' </summary>
    ''' <value>The created date time.</value>
    Public Property CreatedDateTime() As Date
        Get
            Return mdteCreatedDateTime
        End Get
        Set(ByVal value As Date)
            mdteCreatedDateTime = value
        End Set
    End Property


    ''' <summary>
    ''' The array is stored and returned as the same reference.
    ''' </summary>
    Private mwConcurTimeStamp() As Byte
    ''' <summary>
    '''     Gets or sets the concur time stamp.
    ''' </summary>
    ''' <value>The concur time stamp.</value>
    Public Property ConcurTimeStamp() As Byte()
        Get
            Return mwConcurTimeStamp
        End Get
        Set(ByVal value() As Byte)
            mwConcurTimeStamp = value
        End Set
    End Property

    Private mdteDeletedDate As Date
    ''' <summary>
    '''     Gets or sets the deleted date.
    ''' </summary>
    ''' <value>The deleted date.</value>
    Public Property DeletedDate() As Date
        Get
            Return mdteDeletedDate
        End Get
        Set(ByVal value As Date)
            mdteDeletedDate = value
        End Set
    End Property

    ''' <summary>
    ''' This is the key the record was last opened or saved under. SaveRecord reopens it before
    ''' applying UI values.
    ''' </summary>
    Private mOldKeyValue As Object
    ''' <summary>
    '''     Gets or sets the old identifier.
    ''' </summary>
    ''' <value>The old identifier.</value>
    Public Property OldId() As Object
        Get
            Return mOldKeyValue
        End Get
        Set(ByVal value As Object)
            mOldKeyValue = value
        End Set
    End Property
#End Region

#Region " Implementation "
    ''' <summary>
    '''     Loads the list controls.
    ''' </summary>
    Public Sub LoadListControls()
        ' Don't need to pass in the key as these are used for FilterOn fields and the key doesn't exist yet.
    End Sub

    ''' <summary>
    '''     Opens the form.
    ''' </summary>
    ''' <param name="id">The identifier.</param>
    Public Sub OpenForm(ByVal id As Integer)
        OpenForm(id, New List(Of DefaultValue))
    End Sub

    ''' <summary>
    '''     Opens the form.
    ''' </summary>
    ''' <param name="id">The identifier.</param>
    ''' <param name="defaultValues">The default values.</param>
    Public Sub OpenForm(ByVal id As Integer, ByVal defaultValues As List(Of DefaultValue))
        Me.DefaultValues = defaultValues
        ' When the record cannot be opened, the form is closed and disposed and is never shown.
        If OpenRecord(id) = False Then
            Me.Close()
            ObjectSecurityGroupEdit_FormClosed(Me, New FormClosedEventArgs(CloseReason.None))
            Me.Dispose()
            Exit Sub
        End If
        Me.BaseTabsRefresh()
        Me.SaveClosesForm = False
        Me.Show()
    End Sub

    ''' <summary>
    '''     Defines and adds a New always needs to be used when a new parent record is required
    ''' </summary>
    Public Sub AddNew()
        ' CanIMoveOn is asked first, so a refusal leaves the current record loaded. OpenRecord(0)
        ' starts a new record.
        If CanIMoveOn() AndAlso OpenRecord(0) Then
            DirtyReset()
            FirstFocusSet(True)
        End If
    End Sub

    ''' <summary>
    '''     Get data from UI
    ''' </summary>
    ''' <returns></returns>
    Public Function OpenRecord(ByVal value As Integer) As Boolean
        ' DataObject is created by the constructors through NewCommon.
        If DataObject Is Nothing Then Throw New System.NullReferenceException("DataObject is not set, call Init first!")


        ' An id of 0 means a new record.
        If value = 0 Then
            DataObject.AddNew()
            BaseEditRecordState = BaseEditRecordStateIndex.NewRecord
        Else
            ' Open our record.
            Dim mr As IMethodResult = (BusinessObject.OpenRecord(value))
            ' On failure the state becomes NoRecord and the error is shown. The UI, Id and OldId
            ' keep their previous values.
            If mr.Result = IMethodResult.MethodResultStatus.Success Then
                BaseEditRecordState = BaseEditRecordStateIndex.ExistingRecord
            Else
                BaseEditRecordState = BaseEditRecordStateIndex.NoRecord
                mSysArgs.ShowErr(Me, mr)
                Return False
            End If

        End If

        'Set data here
        CreatedDateTime = BusinessObject.CreatedDateTime

        'Load all list objects.
        LoadListControls()

        'Fill the UI.
        SetUIData()
        ' Defaults are applied only to new records, after SetUIData, so they override the blank
        ' values just loaded.
        If BaseEditRecordState = BaseEditRecordStateIndex.NewRecord Then
            ApplyDefaultValues(Me)
        End If

        ' Id is set only after the UI is filled. Setting it raises IdChanged, which reloads both
        ' checked lists for this key, so a new record reloads them with key 0.
        Me.Id = value
        Me.OldId = value
        ' SetUIData changes the name editor, and each change calls DirtyChanged. Resetting here
        ' keeps a freshly loaded record from counting as an edit.
        DirtyReset()

        ' Validation runs straight away so that missing mandatory fields are marked as soon as the
        ' record opens. It also copies the UI values into the business object.
        UIHasErrors()
        'Success.
        Return True

    End Function

    ''' <summary>
    '''     Returns true if the record is new, false if not. If the business object has been delete is will always return
    '''     false.
    ''' </summary>
    ''' <returns></returns>
    Public Overrides Function IsNew() As Boolean

        ' Returns False when no business object is set.
        If BusinessObject Is Nothing Then Return False
        Return Me.BusinessObject.IsNew

    End Function

    Public Overrides Function SaveRecord() As Boolean
        'Get our error details together.
        Dim mr As IMethodResult = FormIsValid()

        'All mandatory fields have data.
        If mr.Result <> IMethodResult.MethodResultStatus.Success Then
            mSysArgs.ShowErr(Me, mr)
            Return False
        End If

        With BusinessObject

            Dim d As Boolean = .IsNew()

            'Fail safe in case the developer did not check for new records (e.g. current record might have been updated)
            'Therefore dont save if this is actually an update
            If Not d Then
                'Open our record.
                mr = .OpenRecord(OldId)
                If (mr.Result <> IMethodResult.MethodResultStatus.Success) Then
                    mSysArgs.ShowErr(Me, mr)
                    Return False
                End If
            End If

            'Assign the values from the UI to the business object
            GetUIData()

            'Save our data, depends on wether or not is this is a new table, or updating an existing
            If .HasChanges Then
                mr = .SaveRecord()
                Select Case mr.Result
                    Case IMethodResult.MethodResultStatus.Failure
                        mSysArgs.ShowErr(Me, mr)
                        Return False

                    ' On OK a second form opens the record by the current Id. Either way this
                    ' method returns False, so the save button does not close this form.
                    Case IMethodResult.MethodResultStatus.RecordChanged
                        ' Record was changed by somone else, should we reloaded it? (or cancel to return to a list)
                        Dim result As DialogResult = MessageBoxShow(mr.ErrorMessage & vbNewLine & "Re-open this record now?", Me.Text, MessageBoxButtons.OKCancel, MessageBoxIcon.Question)
                        If result = Windows.Forms.DialogResult.OK Then
                            ' Open a new form for the updated record.
                            Dim objProduct As New ObjectSecurityGroupEdit(mSysArgs)
                            ' OpenForm sets SaveClosesForm to False and shows the form. If the
                            ' record cannot be opened, the new form closes and disposes itself.
                            objProduct.OpenForm(CInt(Id))
                            objProduct.Text = "Re-opened: " & objProduct.Text
                            ' Dropping the local reference does not end the new form, because its
                            ' constructor added it to Application.Forms.
                            objProduct = Nothing
                        End If
                        Return False


                    Case IMethodResult.MethodResultStatus.Success

                    Case Else
                        mSysArgs.ShowErr(Me, mr)
                        Return False

                End Select

                'Update the parent's record status
                SavingParentRecord = True

                'Get the new ID from the repository
                Id = .ID
                ' OldId is the key used to reopen the record on the next save, so the ID must
                ' convert to Integer.
                OldId = CInt(Id)

                'Get the new Time Stamp to ensure we have the latest updates
                ConcurTimeStamp = .ConcurTimeStamp

                'Set the record's current state to an existing record
                BaseEditRecordState = BaseEditRecordStateIndex.ExistingRecord

                SavingParentRecord = False
            End If

            'Save the List Items
            If ShowBaseTabControl Then
                Dim errMsg As String = ""
                If AppUserGroupCheckedListSave(errMsg) = False Then
                    Exit Function
                End If
                If ObjectSecurityCheckedListSave(errMsg) = False Then
                    Exit Function
                End If
            End If

            ' Message needs to be dispatched before the form is closed.
            DirtyReset()

        End With

        ' A MessageID of 0 means no message. The message carries the Id as text.
        If (mnMessageID <> 0) Then
            If BusinessObject.SysArgs.ObjectEvents IsNot Nothing Then
                BusinessObject.SysArgs.ObjectEvents.SendMessage(mnMessageID, Me.Id.ToString)
            End If
        End If

        Return True

    End Function

    ''' <summary>
    '''     This will force the first focus the the first textbox control or the highest tab index, otherwise it will force the
    '''     first focus to the parent.
    ''' </summary>
    Public Sub FirstFocusSet(ByVal override As Boolean)
        Try
            If (mbFirstFocusSet = False) Or (override = True) Then
                mbFirstFocusSet = True
                Me.TxtObjectSecurityGroupName.Focus()
            End If
        Catch
        End Try
    End Sub


    ''' <summary>
    '''     Returns True when the record is valid False is not.
    ''' </summary>
    ''' <returns>ErrorDetails</returns>
    Public Function UIHasErrors() As IMethodResult
        ' Clear any existing errors.
        ErrorsClear()

        'If I dont have a business object we have an error!
        If BusinessObject Is Nothing Then Return New MethodResult(IMethodResult.MethodResultStatus.Exception, "Business Object not set.")

        ' Mandatory fields make sense here
        GetUIData()
        ' An empty result list means the record is valid. AddErrorsToUI marks each failing field
        ' on the form.
        Dim validateResults As List(Of IValidateRecordResult) = BusinessObject.ValidateRecord()
        AddErrorsToUI(validateResults)
        If validateResults.Count > 0 Then
            Return New MethodResult(validateResults)
        End If
        Return New MethodResult(IMethodResult.MethodResultStatus.Success)

    End Function

#End Region

#Region " Private Methods "
    Private Sub DataBoundControlsInit()

        Me.AddDataBoundControl(Me.TxtObjectSecurityGroupName, "ObjectSecurityGroupName")

    End Sub
    Private Sub TxtObjectSecurityGroupName_EditValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TxtObjectSecurityGroupName.EditValueChanged
        Try
            ' Every change marks the form dirty, including changes made while loading a record.
            DirtyChanged()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub TxtObjectSecurityGroupName_Validated(ByVal sender As Object, ByVal e As EventArgs) Handles TxtObjectSecurityGroupName.Validated
        ' Errors are re-evaluated each time the user leaves the name field.
        UIHasErrors()
    End Sub

    Private mListSource As IFormListHelper
    Private mbFirstFocusSet As Boolean
    Private Sub XtraTabCtrlBase_SelectedPageChanged(ByVal sender As Object, ByVal e As DevExpress.XtraTab.TabPageChangedEventArgs) Handles XtraTabCtrlBase.SelectedPageChanged
        Try
            BaseTabsRefresh()
        Catch ex As Exception
            mSysArgs.ShowErr(Name & "." & Reflection.MethodBase.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    Private Sub BaseTabsRefresh()
        If ShowBaseTabControl Then
            Select Case Me.XtraTabCtrlBase.SelectedTabPage.Name
                Case Else
            End Select
        End If
    End Sub

    Private Sub BaseTabsClose()
        AppUserGroupCheckedListControl1.Close()   ' Need to clear any cached objects

        ObjectSecurityCheckedListControl1.Close()   ' Need to clear any cached objects

    End Sub

    Private Sub AppUserGroupCheckedListControlLoad()
        With AppUserGroupCheckedListControl1
            .Init(mSysArgs)
            .RefreshCheckedListItems()
            ' CInt(Nothing) is 0, so before any record is opened the list loads for key 0.
            .RefreshData(CInt(Me.mKeyValue))
        End With
    End Sub
    Private Sub AppUserGroupCheckedListControl1_ItemCheck(sender As Object, e As DevExpress.XtraEditors.Controls.ItemCheckEventArgs) Handles AppUserGroupCheckedListControl1.ItemCheck
        Try
            DirtyChanged()
        Catch ex As Exception
            mSysArgs.ShowErr(Reflection.MethodInfo.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Cache collection starts before the list saves. It is committed when SaveData succeeds and
    ''' dropped when it reports failure or throws, and the exception is passed on to the caller.
    ''' </summary>
    Private Function AppUserGroupCheckedListSave(ByRef errMsg As String) As Boolean
        Try
            objObjectEvents.CacheStart()
            If Me.AppUserGroupCheckedListControl1.SaveData(errMsg) = False Then
                objObjectEvents.CacheDrop()
            Else
                objObjectEvents.CacheObjectTypeCommit()
            End If
            Return True
        Catch ex As Exception
            Me.objObjectEvents.CacheDrop()
            Throw ex
        End Try
    End Function
    Private Sub ObjectSecurityCheckedListControl1_ItemCheck(sender As Object, e As DevExpress.XtraEditors.Controls.ItemCheckEventArgs) Handles ObjectSecurityCheckedListControl1.ItemCheck
        Try
            DirtyChanged()
        Catch ex As Exception
            mSysArgs.ShowErr(Reflection.MethodInfo.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    Private Function ObjectSecurityCheckedListSave(ByRef errMsg As String) As Boolean
        Try
            objObjectEvents.CacheStart()
            If Me.ObjectSecurityCheckedListControl1.SaveData(errMsg) = False Then
                objObjectEvents.CacheDrop()
            Else
                objObjectEvents.CacheObjectTypeCommit()
            End If
            Return True
        Catch ex As Exception
            Me.objObjectEvents.CacheDrop()
            Throw ex
        End Try
    End Function
    ''' <summary>
    ''' Only ObjectSecurityGroup events are handled. Any exception is shown instead of being raised
    ''' into the event source.
    ''' </summary>
    Private Sub objObjectEvents_evtObjectChanged(ByVal ObjectType As String, ByVal Action As IObjectEvents.zalbeRexAction, ByVal Values As Object) Handles objObjectEvents.evtObjectChanged
        Try
            'This is us
            Select Case ObjectType
                Case "ObjectSecurityGroup"

                    Select Case Action
                        Case IObjectEvents.zalbeRexAction.Delete
                            ' A Delete can carry a List(Of Integer) of ids or a single id. The
                            ' form closes only when its own key is among them.
                            If TypeOf Values Is IList Then
                                For Each nId As Integer In CType(Values, System.Collections.Generic.List(Of Integer))
                                    If Me.mKeyValue.Equals(nId) Then
                                        Me.Close()
                                        Exit Sub
                                    End If
                                Next
                            Else
                                Dim nId As Integer = CInt(Values)
                                If Me.mKeyValue.Equals(nId) Then
                                    Me.Close()
                                    Exit Sub
                                End If
                            End If

                        Case IObjectEvents.zalbeRexAction.Close
                            ' Close applies to every open ObjectSecurityGroup form, whatever its
                            ' id. FormClosing can still cancel it.
                            Me.Close()

                    End Select

            End Select


        Catch ex As Exception
            mSysArgs.ShowErr(Me, [GetType].Name & " ." & Reflection.MethodInfo.GetCurrentMethod.Name, ex)
        End Try

    End Sub
    Private Sub objObjectEvents_evtSendMessage(ByVal MessageId As Long, ByVal Message As Object) Handles objObjectEvents.evtSendMessage

    End Sub


    Private Sub FirstFocusSet()
        FirstFocusSet(False)
    End Sub

    Private Function FormIsValid() As IMethodResult

        ' If I don't have a BusinessObject we have an error!
        If BusinessObject Is Nothing Then Return New MethodResult(IMethodResult.MethodResultStatus.Exception, "Business Object not set.")

        'Return the error result, either error or Success.
        Return UIHasErrors()

    End Function

    Private Sub GetUIData()
        With Me.BusinessObject

            ' Only the name, time stamp and deleted date go back to the business object.
            ' CreatedDateTime is read but never written.
            .ObjectSecurityGroupName = Me.ObjectSecurityGroupName

            .ConcurTimeStamp = Me.ConcurTimeStamp

            .DeletedDate = Me.DeletedDate

        End With

    End Sub

    Private Sub SetUIData()
        With Me.BusinessObject

            Me.ObjectSecurityGroupName = .ObjectSecurityGroupName
            Me.CreatedDateTime = .CreatedDateTime
            Me.ConcurTimeStamp = .ConcurTimeStamp

            Me.DeletedDate = .DeletedDate

        End With
    End Sub

    Private Sub ObjectSecurityCheckedListControlLoad()
        With ObjectSecurityCheckedListControl1
            .Init(Me.mSysArgs)
            .RefreshCheckedListItems()
            .RefreshData(CInt(Me.mKeyValue))
        End With
    End Sub
#End Region

End Class
