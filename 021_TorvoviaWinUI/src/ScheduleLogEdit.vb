' Windows Forms editor for a single Core.ScheduleLog record, built on BaseEditForm with six
' data-bound controls for the record's fields. OpenRecord loads a stored record or starts a new
' one. SetUIData then copies the values into the controls and into private fields for values with
' no control, and GetUIData copies them back before validation and saving. SaveRecord validates
' through UIHasErrors, reopens the stored record by OldId, applies the form values and saves only
' when the object reports changes, then updates Id, OldId and the timestamp. Dirty tracking runs
' through the EditValueChanged handlers, and object events from sysArgs close the form when its
' record is deleted or when everything is removed.
Imports System.ComponentModel
Imports System.Reflection
Imports Torvovia.Interfaces
Imports Torvovia.WinUI.BaseForms

Public Class ScheduleLogEdit
    Inherits BaseEditForm

#Region " Private Variables "
    Private mListSource As IFormListHelper
    Private mbFirstFocusSet As Boolean
    ''' <summary>
    ''' Key of the record shown, 0 for a new record until a save returns its ID; changes go through
    ''' the Id property so IdChanged can fire.
    ''' </summary>
    Private mKeyValue As Object
    ''' <summary>
    ''' Key that SaveRecord uses to reopen the stored record before applying form values; OpenRecord
    ''' and SaveRecord set it together with Id.
    ''' </summary>
    Private mOldKeyValue As Object
    ''' <summary>
    ''' When nonzero, SaveRecord sends this ID with the saved key through ObjectEvents at the end of
    ''' each successful save.
    ''' </summary>
    Private mnMessageID As Integer

    ''' <summary>
    ''' Raised by the Id setter only when the key actually changes, and handled below to refresh the
    ''' base tabs.
    ''' </summary>
    Public Event IdChanged(ByVal value As Object)

    'Linked Object Related variables
    Private mScheduleProcess As Core.ScheduleProcess
    ''' <summary>
    ''' Like mScheduleProcess, built lazily by its property and reopened whenever the matching combo
    ''' value no longer equals its ID.
    ''' </summary>
    Private mScheduleLogImportance As Core.ScheduleLogImportance

    'Optional variables
    Private mszInformation As String
    ''' <summary>
    ''' Values with no control on the form: SetUIData fills them from the business object, and
    ''' GetUIData writes back all of them except CreatedDateTime.
    ''' </summary>
    Private mdteDeletedDate As Date
    Private mdteCreatedDateTime As Date
    ''' <summary>
    ''' Concurrency timestamp taken when the record was loaded or last saved; GetUIData hands it
    ''' back to the business object before each save.
    ''' </summary>
    Private mwConcurTimeStamp() As Byte


#End Region

#Region " Form Events "

    ''' <summary>
    ''' AddNew asks CanIMoveOn first, so unsaved edits are not dropped silently.
    ''' </summary>
    Private Sub ScheduleLogEdit_AddButtonClicked(ByRef cancel As Boolean) _
        Handles Me.AddButtonClicked
        AddNew()
    End Sub

    ''' <summary>
    ''' A failed save leaves the form open with its edits; a successful one closes the form only
    ''' when SaveClosesForm is set. Exceptions are reported, not rethrown.
    ''' </summary>
    Private Sub ScheduleLogEdit_SaveButtonClicked(ByRef cancel As Boolean) _
        Handles Me.SaveButtonClicked
        Try
            If Not SaveRecord() Then
                'Leave the form open
                Exit Sub
            End If

            If SaveClosesForm Then
                Me.Close()
            End If

        Catch ex As Exception
            mSysArgs.ShowErr(MethodInfo.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    Private Sub ScheduleLogEdit_CancelButtonClicked(ByRef cancel As Boolean) _
        Handles Me.CancelButtonClicked
        Try
            Me.Close()

        Catch ex As Exception
            mSysArgs.ShowErr(MethodInfo.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    ''' <summary>
    ''' CInt converts the base form's Object id, and an id of 0 starts a new record.
    ''' </summary>
    Private Sub ScheduleLogEdit_DoOpenRecord(ByVal id As Object, ByRef cancel As Boolean) _
        Handles Me.DoOpenRecord
        'Call the public OpenRecord method, and set Cancel if
        'the record could not be opened
        cancel = Not OpenRecord(CInt(id))
    End Sub

    Private Sub ScheduleLogEdit_DoSaveRecord(ByRef cancel As Boolean) _
        Handles Me.DoSaveRecord
        'Call the public SaveRecord method, and set Cancel if
        'validation fails
        Try
            cancel = Not (SaveRecord())

        Catch ex As Exception
            mSysArgs.ShowErr(MethodInfo.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    Private Sub ScheduleLogEdit_Load(sender As Object, e As System.EventArgs) _
        Handles Me.Load
        'Set the form icon to the class icon
        Try
            Me.Icon = ObjectImageManager.IconFromBitmap(DirectCast(ObjectImageManager.LoadObjectImage(GetType(Core.ScheduleLog).Name), Drawing.Bitmap))

        Catch
            'Ignore exceptions as the class icon may not be loaded
        End Try

    End Sub

    ''' <summary>
    ''' Forces focus to the date control once the form first appears.
    ''' </summary>
    Private Sub ScheduleLogEdit_Shown(sender As Object, e As System.EventArgs) _
        Handles Me.Shown
        Try
            'Set focus
            FirstFocusSet(True)

        Catch
            'Ignore focus errors
        End Try
    End Sub

    ''' <summary>
    ''' Any change of key, including the one after a new record's first save, refreshes the base
    ''' tabs.
    ''' </summary>
    Private Sub ScheduleLogEdit_IdChanged(ByVal value As Object) _
        Handles Me.IdChanged
        Try
            Me.BaseTabsRefresh()

        Catch ex As Exception
            mSysArgs.ShowErr(Me.Name & "." & MethodInfo.GetCurrentMethod.Name, ex)
        End Try

    End Sub

    Private Sub ScheduleLogEdit_FormClosing(sender As Object, _
                                             e As System.Windows.Forms.FormClosingEventArgs) _
        Handles Me.FormClosing

        Try
            'Check if you can close (are flagged as dirty
            'and the user cancels the close
            If Not CanIMoveOn() Then
                ' The refusal is recorded on the base form as well as on the event arguments.
                FormClosingCancel = True
                e.Cancel = True
                'Cancel the close process
                Exit Sub
            End If

            ' Closing goes ahead, and the navigation tabs are released before the form goes.
            e.Cancel = False

            'Close Navigation control
            Me.BaseTabsClose()

        Catch ex As Exception
            mSysArgs.ShowErr(Me.Name & "." & MethodInfo.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Falls back to the shared SysArgsCommon arguments and no list helper.
    ''' </summary>
    Public Sub New()
        'Used when no parameters are specified
        Me.New(Core.BaseBusinessClass.SysArgsCommon, Nothing)
    End Sub

    Public Sub New(ByVal sysArgs As ISystemArguments)
        'Not supporting listsource and no paramaters
        Me.New(sysArgs, Nothing)
    End Sub

    ''' <summary>
    ''' InitializeComponent must run first, since NewCommon binds the designer's controls.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments, _
                   ByVal listSource As IFormListHelper)

        'This call is required by the Windows Form Designer
        InitializeComponent()

        'Do common New stuff
        NewCommon(sysArgs, listSource)
    End Sub

    Public Sub New(ByVal businessObject As Core.ScheduleLog)
        'Not supporting listsource
        Me.New(businessObject, Nothing)
    End Sub

    Public Sub New(ByVal businessObject As Core.ScheduleLog, _
                   ByVal listSource As IFormListHelper)

        'This call is required by the Windows Form Designer
        InitializeComponent()

        ' The object's own SysArgs is read below, so Nothing is refused before it is used.
        If businessObject Is Nothing Then
            Throw New ArgumentNullException("businessObject", "businessObject is null.")
        End If

        'Do common New stuff
        Me.DataObject = businessObject
        ' DataObject is set before NewCommon, so NewCommon keeps this object instead of creating
        ' an empty ScheduleLog.
        NewCommon(businessObject.SysArgs, listSource)
    End Sub

    ''' <summary>
    ''' Shared by all constructors: stores the arguments, subscribes to object events, makes sure a
    ''' ScheduleLog exists, binds the controls and registers the form. FormClosed undoes the
    ''' registration and the references.
    ''' </summary>
    Private Sub NewCommon(ByVal sysArgs As ISystemArguments, _
                          ByVal listSource As IFormListHelper)
        If sysArgs Is Nothing Then
            Throw New ArgumentNullException("sysArgs", "sysArgs is null.")
        End If

        mSysArgs = sysArgs
        ' Assigning the WithEvents field hooks up the evtObjectChanged and evtSendMessage handlers
        ' below.
        Me.objObjectEvents = sysArgs.ObjectEvents
        If DataObject Is Nothing Then
            Me.DataObject = New Core.ScheduleLog(sysArgs)
        End If

        'Call control specific "initialization"
        DataBoundControlsInit()


        'Add form to the application list
        Application.Forms.Add(Me)

    End Sub

    ''' <summary>
    ''' Drops the references taken in NewCommon, which also unhooks the object event handlers, and
    ''' removes the form from the list it joined there.
    ''' </summary>
    Private Sub ScheduleLogEdit_FormClosed(sender As Object, _
                                 e As System.Windows.Forms.FormClosedEventArgs) _
                                 Handles Me.FormClosed
        Me.objObjectEvents = Nothing
        mListSource = Nothing
        mSysArgs = Nothing

        'Remove form from the application list
        Application.Forms.Remove(Me)

    End Sub

#End Region

#Region "Properties"

    ''' <summary>
    ''' Typed view of the base DataObject; returns Nothing when DataObject is unset or holds another
    ''' type.
    ''' </summary>
    <Browsable(False)> _
    Public Shadows Property BusinessObject() As Core.ScheduleLog
        Get
            If TypeOf DataObject Is Core.ScheduleLog Then
                Return CType(DataObject, Core.ScheduleLog)
            Else
                Return Nothing
            End If
        End Get
        Set(ByVal value As Core.ScheduleLog)
            DataObject = value
        End Set
    End Property

    ''' <summary>
    ''' A caller sets this before saving so that SaveRecord sends this message ID after a successful
    ''' save.
    ''' </summary>
    <Browsable(False)> _
    Public Shadows Property MessageID() As Integer
        Get
            Return mnMessageID
        End Get
        Set(ByVal value As Integer)
            mnMessageID = value
        End Set
    End Property

    ''' <summary>
    ''' The setter compares with Object.Equals, so Nothing to 0 or 0 to 42 raises IdChanged, while
    ''' 42 to 42 does not.
    ''' </summary>
    Public Overrides Property Id() As Object
        Get
            Return mKeyValue
        End Get
        Set(ByVal value As Object)
            Dim blnDifferent As Boolean
            blnDifferent = Not Object.Equals(mKeyValue, value)

            mKeyValue = value
            If blnDifferent Then
                RaiseEvent IdChanged(value)
            End If
        End Set
    End Property

    Public Property Dated As Date
        Get
            Return CDate(DtpDated.EditValue)
        End Get
        Set(value As Date)
            DtpDated.EditValue = value
        End Set
    End Property


    ''' <summary>
    ''' The setter stores Nothing as an empty string, and a failed conversion reads back as an empty
    ''' string.
    ''' </summary>
    Public Property SubscriptionName() As String
        Get
            Try
                Return CStr(TxtSubscriptionName.EditValue)
            Catch
                Return ""
            End Try
        End Get
        Set(ByVal value As String)
            If String.IsNullOrEmpty(value) Then
                TxtSubscriptionName.EditValue = ""
            Else
                TxtSubscriptionName.EditValue = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' CInt of the combo value; 0 is the null item added by LoadListControls and means no linked
    ''' process.
    ''' </summary>
    Public Property ScheduleProcessId() As Integer
        Get
            Return CInt(CmbScheduleProcessId.EditValue)
        End Get
        Set(ByVal value As Integer)
            CmbScheduleProcessId.EditValue = value
        End Set
    End Property

    ''' <summary>
    ''' Keeps one ScheduleProcess in step with the combo. If its ID equals ScheduleProcessId it is
    ''' returned as is, a combo value of 0 turns it into a new record, and any other value opens
    ''' that record. Example: cached ID 3 and combo value 7 calls OpenRecord(7). On failure the
    ''' cache is cleared and an ApplicationException carries the error message, so the next read
    ''' starts over.
    ''' </summary>
    Public ReadOnly Property ScheduleProcess() As Core.ScheduleProcess
        Get
            If mScheduleProcess Is Nothing Then
                mScheduleProcess = New Core.ScheduleProcess(mSysArgs)
                ' A fresh object starts as a new record so that its ID can be compared below.
                mScheduleProcess.AddNew()
            End If

            With mScheduleProcess
                Select Case CInt(.ID)
                    Case ScheduleProcessId
                        ' The correct object has already been
                        ' created exit

                    Case Else
                        'This object has not been set up for this record read
                        If ScheduleProcessId = 0 Then
                            'Mark this object as a new record
                            .AddNew()

                        Else
                            Dim objResult As IMethodResult
                            'Attempt to open the specific child record
                            objResult = .OpenRecord(ScheduleProcessId)
                            If objResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                                'Record cannot be opened, set the object var to nothing
                                'and throw an error
                                mScheduleProcess = Nothing
                                Throw New ApplicationException("Unable to open ScheduleProcess record. " & objResult.ErrorMessage)
                            End If
                        End If
                End Select
            End With

            Return mScheduleProcess
        End Get
    End Property

    Public Property ScheduleLogImportanceId() As Integer
        Get
            Return CInt(CmbScheduleLogImportanceId.EditValue)
        End Get
        Set(ByVal value As Integer)
            CmbScheduleLogImportanceId.EditValue = value
        End Set
    End Property

    ''' <summary>
    ''' Same caching and reopening scheme as ScheduleProcess, keyed on the importance combo value.
    ''' </summary>
    Public ReadOnly Property ScheduleLogImportance() As Core.ScheduleLogImportance
        Get
            If mScheduleLogImportance Is Nothing Then
                mScheduleLogImportance = New Core.ScheduleLogImportance(mSysArgs)
                mScheduleLogImportance.AddNew()
            End If

            With mScheduleLogImportance
                Select Case CInt(.ID)
                    Case ScheduleLogImportanceId
                        ' The correct object has already been
                        ' created exit

                    Case Else
                        'This object has not been set up for this record read
                        If ScheduleLogImportanceId = 0 Then
                            'Mark this object as a new record
                            .AddNew()

                        Else
                            Dim objResult As IMethodResult
                            'Attempt to open the specific child record
                            objResult = .OpenRecord(ScheduleLogImportanceId)
                            If objResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                                'Record cannot be opened, set the object var to nothing
                                'and throw an error
                                mScheduleLogImportance = Nothing
                                Throw New ApplicationException("Unable to open ScheduleLogImportance record. " & objResult.ErrorMessage)
                            End If
                        End If
                End Select
            End With

            Return mScheduleLogImportance
        End Get
    End Property


    ''' <summary>
    ''' Same empty-string handling as SubscriptionName.
    ''' </summary>
    Public Property WorkStationName() As String
        Get
            Try
                Return CStr(TxtWorkStationName.EditValue)
            Catch
                Return ""
            End Try
        End Get
        Set(ByVal value As String)
            If String.IsNullOrEmpty(value) Then
                TxtWorkStationName.EditValue = ""
            Else
                TxtWorkStationName.EditValue = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Same empty-string handling as SubscriptionName.
    ''' </summary>
    Public Property ApplicationName() As String
        Get
            Try
                Return CStr(TxtApplicationName.EditValue)
            Catch
                Return ""
            End Try
        End Get
        Set(ByVal value As String)
            If String.IsNullOrEmpty(value) Then
                TxtApplicationName.EditValue = ""
            Else
                TxtApplicationName.EditValue = value
            End If
        End Set
    End Property


    'Optional
    Public Property Information() As String
        Get
            Return mszInformation
        End Get
        Set(ByVal value As String)
            mszInformation = value
        End Set
    End Property

    'Optional
    Public Property DeletedDate() As Date
        Get
            Return mdteDeletedDate
        End Get
        Set(ByVal value As Date)
            mdteDeletedDate = value
        End Set
    End Property

    'Optional
    Public Property CreatedDateTime() As Date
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

    ''' <summary>
    ''' Fills both combos with a leading null item, passing CreatedDateTime to the loaders, then
    ''' selects 0 so the previous record's choice does not carry over. SetUIData sets the real
    ''' values afterwards, and OpenRecord sets CreatedDateTime before calling this.
    ''' </summary>
    Public Sub LoadListControls()
        Call ControlLoadsModule.CmbScheduleProcessIdLoad(mSysArgs, _
                Me.CmbScheduleProcessId, _
                Constants.addItemIndex.AddNullItem, _
                Me.CreatedDateTime)
        Me.ScheduleProcessId = 0
        Call ControlLoadsModule.CmbScheduleLogImportanceIdLoad(mSysArgs, _
                Me.CmbScheduleLogImportanceId, _
                Constants.addItemIndex.AddNullItem, _
                Me.CreatedDateTime)
        Me.ScheduleLogImportanceId = 0
    End Sub

#End Region

#Region "Methods"

    ''' <summary>
    ''' Opens with an empty default list, so a new record receives no parent defaults.
    ''' </summary>
    Public Sub OpenForm(ByVal id As Integer)
        OpenForm(id, New List(Of DefaultValue))
    End Sub

    ''' <summary>
    ''' Shows the form only when the record opens. Otherwise OpenRecord has already reported the
    ''' error, and the form is closed and disposed.
    ''' </summary>
    Public Sub OpenForm(ByVal id As Integer, _
                        ByVal defaultValues As List(Of DefaultValue))
        'Pass on any defaults from the parent form
        Me.DefaultValues = defaultValues

        If OpenRecord(id) Then
            'Load data tabs etc...
            BaseTabsRefresh()

            Me.Show()
        Else
            Me.Close()
            Me.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' Stops if CanIMoveOn refuses to discard unsaved edits; otherwise starts a blank record and
    ''' forces focus to the first control.
    ''' </summary>
    Public Sub AddNew()
        'Used by the add button event
        'Checks for unsaved changes, clears current record etc.

        If CanIMoveOn() AndAlso OpenRecord(0) Then
            'But without setting dirty
            DirtyReset()
            FirstFocusSet(True)
        End If
    End Sub

    ''' <summary>
    ''' Zero starts a new record, and any other value loads that key. The order matters:
    ''' CreatedDateTime comes first for the list loads, then the combos, then the values. Defaults
    ''' are applied only to new records, on top of the blank values. Id and OldId are set next, and
    ''' DirtyReset comes last so that control changes made while loading do not count as edits.
    ''' </summary>
    Public Function OpenRecord(ByVal value As Integer) As Boolean
        If DataObject Is Nothing Then
            Throw New NullReferenceException("DataObject is not set, call Init first!")
        End If

        If value = 0 Then
            DataObject.AddNew()
            Me.BaseEditRecordState = BaseEditRecordStateIndex.NewRecord

        Else
            Dim objResult As IMethodResult
            objResult = Me.BusinessObject.OpenRecord(value)
            If objResult.Result = IMethodResult.MethodResultStatus.Successful Then
                Me.BaseEditRecordState = BaseEditRecordStateIndex.ExistingRecord
            Else
                Me.BaseEditRecordState = BaseEditRecordStateIndex.NoRecord
                ' On failure the form is left in the NoRecord state and returns before any control
                ' is touched.
                mSysArgs.ShowErr(Me, objResult)

                Return False
            End If
        End If

        'As CreatedDateTime is used by other tabs, get this early
        Me.CreatedDateTime = Me.BusinessObject.CreatedDateTime

        'Load all list controls
        LoadListControls()

        'Push business object values to form
        SetUIData()

        If Me.BaseEditRecordState = BaseEditRecordStateIndex.NewRecord Then
            Call Me.ApplyDefaultValues(Me)
        End If

        'Populate the current ID
        Me.Id = value
        ' OldId keeps the loaded key so that SaveRecord can reopen the record.
        Me.OldId = value

        'Reset the dirty state, then check the validity of the form
        DirtyReset()
        ' The result is not used here; the call marks validation errors on the controls for the
        ' loaded values.
        UIHasErrors()

        Return True

    End Function

    ''' <summary>
    ''' Reports False when no ScheduleLog is attached, rather than throwing.
    ''' </summary>
    Public Overrides Function IsNew() As Boolean
        If BusinessObject Is Nothing Then
            Return False
        Else
            Return BusinessObject.IsNew
        End If
    End Function

    ''' <summary>
    ''' Returns True when the record is valid and was either saved or left unchanged; any False
    ''' leaves the form and its edits in place. For an existing record the stored copy is reloaded
    ''' by OldId and the form values are applied over it. HasChanges then weighs the edits against
    ''' the stored copy, and the save carries the form's timestamp.
    ''' </summary>
    Public Overrides Function SaveRecord() As Boolean
        Dim objResult As IMethodResult

        ' FormIsValid pushes the form values into the object, runs its validation and marks the
        ' controls.
        objResult = FormIsValid()
        If objResult.Result <> IMethodResult.MethodResultStatus.Successful Then
            'Display any meaningfull error messages to user
            mSysArgs.ShowErr(Me, objResult)
            Return False
        End If

        Dim objBusinessObject As Core.ScheduleLog
        Dim blnIsNew As Boolean

        objBusinessObject = BusinessObject
        blnIsNew = objBusinessObject.IsNew
        If Not objBusinessObject.IsNew Then
            'Open the current record for edit
            objResult = objBusinessObject.OpenRecord(OldId)
            If objResult.Result <> IMethodResult.MethodResultStatus.Successful Then
                mSysArgs.ShowErr(Me, objResult)
                Return False
            End If
        End If

        'Push form values to the business object
        GetUIData()


        ' An unchanged record skips the save, but still resets the dirty state and sends the
        ' message below.
        If objBusinessObject.HasChanges Then
            objResult = objBusinessObject.SaveRecord()
            Select Case objResult.Result

                Case IMethodResult.MethodResultStatus.ValidationFailure
                    mSysArgs.ShowErr(Me, objResult)
                    Return False

                ' On OK a second form opens the record under the current Id. Either way this
                ' method returns False and the form keeps its edits.
                Case IMethodResult.MethodResultStatus.FailureCanBeRetried

                    Dim reopenDialog As DialogResult
                    reopenDialog = MessageBoxShow(objResult.ErrorMessage & ControlChars.CrLf & _
                                                  "Re-open this record now?", _
                                                  Me.Text, _
                                                  MessageBoxButtons.OKCancel, _
                                                  MessageBoxIcon.Question)
                    If reopenDialog = Windows.Forms.DialogResult.OK Then
                        ' The new form gets its own ScheduleLog through NewCommon and opens the
                        ' stored record under this form's Id.
                        Dim objNewForm As New ScheduleLogEdit(Me.mSysArgs)
                        objNewForm.OpenForm(CInt(Me.Id))
                        objNewForm.Text = "Re-opened: " & objNewForm.Text
                        objNewForm = Nothing
                    End If
                    Return False

                Case IMethodResult.MethodResultStatus.Successful
                    'Continue below
                Case Else
                    mSysArgs.ShowErr(Me, objResult)
                    Return False
            End Select

            ' The flag is held up while Id changes, and that change raises IdChanged and refreshes
            ' the base tabs.
            SavingParentRecord = True
            ' For a new record this replaces 0 with the ID that the save assigned. OldId and the
            ' timestamp follow, so the next save reopens this record and sends the latest
            ' timestamp.
            Me.Id = objBusinessObject.ID
            Me.OldId = CInt(Me.Id)
            Me.ConcurTimeStamp = objBusinessObject.ConcurTimeStamp
            Me.BaseEditRecordState = BaseEditRecordStateIndex.ExistingRecord
            SavingParentRecord = False
        End If

        If Me.ShowBaseTabControl Then
            'Save child/step tables here
        End If

        Me.DirtyReset()
        objBusinessObject = Nothing

        ' Reads the form's BusinessObject again because the local reference was released; the
        ' message carries the saved key as text.
        If mnMessageID <> 0 AndAlso BusinessObject.SysArgs.ObjectEvents IsNot Nothing Then
            BusinessObject.SysArgs.ObjectEvents.SendMessage(mnMessageID, Me.Id.ToString)
        End If

        Return True
    End Function

    ''' <summary>
    ''' With override False, focus moves to the date control only the first time; True always moves
    ''' it. Exceptions from Focus are swallowed.
    ''' </summary>
    Public Sub FirstFocusSet(ByVal override As Boolean)
        Try
            If Not mbFirstFocusSet Or override Then
                mbFirstFocusSet = True
                Me.DtpDated.Focus()
            End If
        Catch ex As Exception
            'Ignore any invalid focus errors. e.g. Hidden object
        End Try
    End Sub

    ''' <summary>
    ''' Clears old error marks, copies the form into the business object and marks whatever
    ''' ValidateRecord returns. Returns a failure carrying the list when any entry comes back,
    ''' otherwise Successful. Each Validated handler calls it, so the marks update as the user
    ''' leaves a control.
    ''' </summary>
    Public Function UIHasErrors() As IMethodResult
        'Re-set all error prompts 
        ErrorsClear()

        If BusinessObject Is Nothing Then
            Return New Core.MethodResult(IMethodResult.MethodResultStatus.ValidationFailure, _
                                           "Business Object not set.")
        End If

        GetUIData()

        'This form will raise and format the errors
        Dim listResults As List(Of IValidateRecordResult)
        listResults = BusinessObject.ValidateRecord

        AddErrorsToUI(listResults)

        If listResults.Count > 0 Then
            'Return the errors so caller can respond accordingly
            Return New Core.MethodResult(listResults)
        Else
            Return New Core.MethodResult(IMethodResult.MethodResultStatus.Successful)
        End If

    End Function

#Region "Data Bound Control Setup Functions"

    ''' <summary>
    ''' Registers each control with the base form under its property name; the values that only live
    ''' in fields are not registered.
    ''' </summary>
    Private Sub DataBoundControlsInit()
        AddDataBoundControl(DtpDated, "Dated")
        AddDataBoundControl(TxtSubscriptionName, "SubscriptionName")
        AddDataBoundControl(CmbScheduleProcessId, "ScheduleProcessId")
        AddDataBoundControl(CmbScheduleLogImportanceId, "ScheduleLogImportanceId")
        AddDataBoundControl(TxtWorkStationName, "WorkStationName")
        AddDataBoundControl(TxtApplicationName, "ApplicationName")
    End Sub
#End Region

#Region " Control Specific Code "
    ''' <summary>
    ''' Each EditValueChanged handler marks the form dirty, and CanIMoveOn checks that before edits
    ''' are discarded. These handlers also fire while SetUIData loads values, which is why
    ''' OpenRecord calls DirtyReset afterwards.
    ''' </summary>
    Private Sub DtpDated_EditValueChanged(sender As Object, e As System.EventArgs) _
        Handles DtpDated.EditValueChanged
        Try
            DirtyChanged()

        Catch ex As Exception
            'Expected errors are trapped in lower level methods
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub DtpDated_Popup(sender As Object, e As System.EventArgs) _
        Handles DtpDated.Popup
        'Set date selector to current date rather than the null date
        UIHelper.DateEditPopUpConvertNullDateToNow(sender, e)
    End Sub

    ''' <summary>
    ''' Revalidates the whole record once the date control loses focus.
    ''' </summary>
    Private Sub DtpDated_Validated(sender As Object, e As System.EventArgs) _
        Handles DtpDated.Validated
        UIHasErrors()
    End Sub

    Private Sub TxtSubscriptionName_EditValueChanged(sender As Object, e As System.EventArgs) _
        Handles TxtSubscriptionName.EditValueChanged
        Try
            DirtyChanged()

        Catch ex As Exception
            'Expected errors are trapped in lower level methods
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub TxtSubscriptionName_Validated(sender As Object, e As System.EventArgs) _
        Handles TxtSubscriptionName.Validated
        UIHasErrors()
    End Sub

    Private Sub CmbScheduleProcessId_EditValueChanged(sender As Object, e As System.EventArgs) _
        Handles CmbScheduleProcessId.EditValueChanged
        Try
            DirtyChanged()

        Catch ex As Exception
            'Expected errors are trapped in lower level methods
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub CmbScheduleProcessId_Validated(sender As Object, e As System.EventArgs) _
        Handles CmbScheduleProcessId.Validated
        UIHasErrors()
    End Sub

    Private Sub CmbScheduleLogImportanceId_EditValueChanged(sender As Object, e As System.EventArgs) _
        Handles CmbScheduleLogImportanceId.EditValueChanged
        Try
            DirtyChanged()

        Catch ex As Exception
            'Expected errors are trapped in lower level methods
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub CmbScheduleLogImportanceId_Validated(sender As Object, e As System.EventArgs) _
        Handles CmbScheduleLogImportanceId.Validated
        UIHasErrors()
    End Sub

    Private Sub TxtWorkStationName_EditValueChanged(sender As Object, e As System.EventArgs) _
        Handles TxtWorkStationName.EditValueChanged
        Try
            DirtyChanged()

        Catch ex As Exception
            'Expected errors are trapped in lower level methods
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub TxtWorkStationName_Validated(sender As Object, e As System.EventArgs) _
        Handles TxtWorkStationName.Validated
        UIHasErrors()
    End Sub

    Private Sub TxtApplicationName_EditValueChanged(sender As Object, e As System.EventArgs) _
        Handles TxtApplicationName.EditValueChanged
        Try
            DirtyChanged()

        Catch ex As Exception
            'Expected errors are trapped in lower level methods
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub TxtApplicationName_Validated(sender As Object, e As System.EventArgs) _
        Handles TxtApplicationName.Validated
        UIHasErrors()
    End Sub
#End Region

#Region "Base Tab Refresh Procedures"
    ''' <summary>
    ''' Switching tabs refreshes the newly selected page.
    ''' </summary>
    Private Sub XtraTabCtrlBase_SelectedPageChanged(ByVal sender As Object, ByVal e As DevExpress.XtraTab.TabPageChangedEventArgs) _
        Handles XtraTabCtrlBase.SelectedPageChanged
        Try
            Me.BaseTabsRefresh()

        Catch ex As Exception
            mSysArgs.ShowErr(Me.Name & "." & MethodInfo.GetCurrentMethod.Name, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Does nothing unless the base tab control is shown; otherwise it branches on the name of the
    ''' selected page.
    ''' </summary>
    Private Sub BaseTabsRefresh()
        If Me.ShowBaseTabControl Then
            'Refresh data tabs etc...
            Select Case XtraTabCtrlBase.SelectedTabPage.Name
                Case Else
            End Select
        End If
    End Sub

    Private Sub BaseTabsClose()
    End Sub
#End Region

#Region " IObjectEvents Event handlers "

    ''' <summary>
    ''' Reacts only to ScheduleLog events. Me.Close goes through FormClosing, so a form with unsaved
    ''' edits stays open if the user refuses to discard them.
    ''' </summary>
    Private Sub objObjectEvents_evtObjectChanged(ByVal ObjectType As String, _
                                                    ByVal Action As IObjectEvents.zalbeRexAction, _
                                                    ByVal Values As Object) _
    Handles objObjectEvents.evtObjectChanged
        Try
            Select Case ObjectType
                Case "ScheduleLog"
                    Select Case Action
                        Case IObjectEvents.zalbeRexAction.actionDelete
                            'This will close the form if the record being deleted is the
                            'current open record in this form
                            If TypeOf Values Is IList Then
                                ' With a list of deleted keys, the form closes if any one of them
                                ' equals the current key.
                                For Each val As Integer In CType(Values, List(Of Integer))
                                    If mKeyValue.Equals(val) Then
                                        Me.Close()
                                        Exit For
                                    End If
                                Next
                            Else
                                Dim val As Integer
                                ' A single deleted key is compared in the same way.
                                val = CType(Values, Integer)
                                If mKeyValue.Equals(val) Then
                                    Me.Close()
                                End If
                            End If

                        ' RemoveAll closes the form, whatever record it names.
                        Case IObjectEvents.zalbeRexAction.RemoveAll
                            Me.Close()

                    End Select
                Case Else
                    'System doesn't know this object, ignore it
            End Select
        Catch ex As Exception
            mSysArgs.ShowErr(Me, Me.GetType.Name & " ." & Reflection.MethodInfo.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Every message ID falls to Case Else, so no message changes the form.
    ''' </summary>
    Private Sub objObjectEvents_evtSendMessage(ByVal MessageId As Long, ByVal Message As Object) _
    Handles objObjectEvents.evtSendMessage
        'Messages specific to this object, currently not used
        Select Case MessageId

            Case Else 'All other values
                'No expected messages
        End Select
    End Sub

#End Region

#Region "Form Level Validation"
    ''' <summary>
    ''' This form of the call sets focus only if it has not been set before.
    ''' </summary>
    Private Sub FirstFocusSet()
        FirstFocusSet(False)
    End Sub


    ''' <summary>
    ''' Checks for a missing business object, then leaves the work to UIHasErrors.
    ''' </summary>
    Private Function FormIsValid() As IMethodResult

        If Me.BusinessObject Is Nothing Then
            Return New Core.MethodResult(IMethodResult.MethodResultStatus.ValidationFailure, _
                                           "Business Object not set.")
        End If

        Return UIHasErrors()

    End Function
#End Region

#End Region

#Region "Data Transmition from/to the business object"
    ''' <summary>
    ''' Copies control and field values into the business object; CreatedDateTime only flows from
    ''' the object to the form and is never written back.
    ''' </summary>
    Private Sub GetUIData()
        With Me.BusinessObject
            .Dated = Me.Dated
            .SubscriptionName = Me.SubscriptionName
            .ScheduleProcessId = Me.ScheduleProcessId
            .ScheduleLogImportanceId = Me.ScheduleLogImportanceId
            .WorkStationName = Me.WorkStationName
            .ApplicationName = Me.ApplicationName
            .Information = Me.Information
            .DeletedDate = Me.DeletedDate
            .ConcurTimeStamp = Me.ConcurTimeStamp
        End With

    End Sub

    ''' <summary>
    ''' The reverse of GetUIData, also reading CreatedDateTime. Setting the combo and text values
    ''' fires their EditValueChanged handlers.
    ''' </summary>
    Private Sub SetUIData()

        With Me.BusinessObject
            Me.Dated = .Dated
            Me.SubscriptionName = .SubscriptionName
            Me.ScheduleProcessId = .ScheduleProcessId
            Me.ScheduleLogImportanceId = .ScheduleLogImportanceId
            Me.WorkStationName = .WorkStationName
            Me.ApplicationName = .ApplicationName
            Me.Information = .Information
            Me.DeletedDate = .DeletedDate
            Me.CreatedDateTime = .CreatedDateTime
            Me.ConcurTimeStamp = .ConcurTimeStamp

        End With
    End Sub


#End Region

End Class
