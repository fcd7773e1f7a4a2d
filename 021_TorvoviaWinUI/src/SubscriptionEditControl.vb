''' <summary>
''' Edits one Subscription business object through a set of editor controls. Init stores the system
''' arguments, the object and each editor's data name; OpenRecord then loads a stored record (or a
''' blank one for Id 0), fills the combos and copies the object's values into the editors through
''' SetUIData. Edits mark the control dirty through DirtyChanged and re-run UIHasErrors on
''' Validated. SaveRecord validates, reopens an existing record by OldId, copies the editors back
''' with GetUIData and saves only when the object reports changes. Choosing a process sets the type
''' combo and, if the name is empty, the name. The cached SubscriptionType, RadProcess and
''' ReportCriteriaControl objects reload whenever their ids stop matching the combos; Init must run
''' before OpenRecord or it throws.
''' </summary>
Public Class SubscriptionEditControl
    Inherits BaseEditUserControl
#Region "Events"

    Public Shadows Event CloseButtonClick(ByVal sender As Object, ByVal e As EventArgs)
    Public Shadows Event SaveButtonClick(ByVal sender As Object, ByVal e As EventArgs)
    ''' <summary>
    ''' Raised by SaveRecord after a successful save path, after DirtyReset and the object events
    ''' message, with this control as the sender.
    ''' </summary>
    Public Event RecordSaved(ByVal sender As Object)
    Public Shadows Event NewButtonClick(ByVal sender As Object, ByVal e As EventArgs)
    Public Shadows Event DataNavigatorButtonClick(ByVal sender As Object, ByVal e As DevExpress.XtraEditors.NavigatorButtonClickEventArgs)

#End Region

#Region "Member variables"

    Private Const MODULE_NAME As String = "SubscriptionEditControl"

    Private mBgw As System.ComponentModel.BackgroundWorker

    ''' <summary>
    ''' Set once FirstFocusSet has moved focus to the name box, so later GotFocus events leave focus
    ''' where it is unless override is passed.
    ''' </summary>
    Private mbFirstFocusSet As Boolean

    Private mKeyValue As Integer = 0
    Private mOldKeyValue As Integer = 0

#End Region

#Region "Properties - Public"

    Private _TorvoviaOnlyTabVisible As Boolean = True
    ''' <summary>
    ''' The field's initializer matches this DefaultValue, so the designer treats True as the
    ''' unchanged setting.
    ''' </summary>
    <System.ComponentModel.DefaultValue(True)>
    Public Property TorvoviaOnlyTabVisible() As Boolean
        Get
            Return _TorvoviaOnlyTabVisible
        End Get
        Set(value As Boolean)
            _TorvoviaOnlyTabVisible = value
            ' Hiding the tab headers leaves both pages in place, but the user can no longer switch
            ' to the Torvovia Only page, which holds the Type combo.
            With XtraTabControlSubscEdit
                If value = True Then
                    .ShowTabHeader = DevExpress.Utils.DefaultBoolean.True
                    .BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.Style3D
                Else
                    .ShowTabHeader = DevExpress.Utils.DefaultBoolean.False
                    .BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
                End If
            End With
        End Set
    End Property


    <System.ComponentModel.Browsable(False)> _
    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property SubscriptionName() As String
        Get
            ' If reading the editor's Text throws, an empty string is returned instead of the
            ' exception.
            Try
                Return Me.TxtSubscriptionName.Text
            Catch
                Return ""
            End Try
        End Get
        Set(ByVal value As String)
            ' Nothing and an empty string both end up as an empty editor text.
            If String.IsNullOrEmpty(value) Then
                Me.TxtSubscriptionName.Text = ""
            Else
                Me.TxtSubscriptionName.Text = value
            End If
        End Set
    End Property

    <System.ComponentModel.Browsable(False)> _
    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property SubscriptionTypeId() As Integer
        Get
            ' EditValue is an Object converted implicitly to Integer, and Nothing becomes 0. The
            ' rest of the class treats 0 as no type: LoadListControls sets 0, and SubscriptionType
            ' calls AddNew for 0.
            Return Me.CmbSubscriptionTypeId.EditValue
        End Get
        Set(ByVal value As Integer)
            Me.CmbSubscriptionTypeId.EditValue = value
        End Set
    End Property

    Private mSubscriptionType As Torvovia.Core.SubscriptionType
    ''' <summary>
    ''' Creates a blank SubscriptionType on first use, then keeps it in step with the combo. When
    ''' the cached ID differs from SubscriptionTypeId, an id of 0 gives a new blank record and any
    ''' other id opens that record. Example: cached ID 3 and combo 5 opens record 5; a second read
    ''' with combo still 5 returns the cache without opening anything.
    ''' </summary>
    Public ReadOnly Property SubscriptionType() As Torvovia.Core.SubscriptionType
        Get
            Dim objSubscriptionType As Torvovia.Core.SubscriptionType
            Dim objResult As Torvovia.Interfaces.IMethodResult

            ' If a SubscriptionType object is not present then create one!
            If mSubscriptionType Is Nothing Then
                mSubscriptionType = New Torvovia.Core.SubscriptionType(Me.mSysArgs)
                mSubscriptionType.AddNew()
            End If
            objSubscriptionType = mSubscriptionType
            With objSubscriptionType
                If CInt(.ID) <> SubscriptionTypeId Then
                    Select Case SubscriptionTypeId
                        Case 0
                            .AddNew()
                        Case Else
                            ' If SubscriptionType id not correct then open the correct record
                            objResult = .OpenRecord(SubscriptionTypeId)
                            If objResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK Then
                                ' Ok!
                            Else
                                ' The cache is cleared before throwing, so the next read starts
                                ' again from a new blank object rather than a half-opened one.
                                mSubscriptionType = Nothing
                                Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & objResult.ErrorMessage)
                            End If
                    End Select
                End If
            End With

            Return mSubscriptionType

        End Get
    End Property

    <System.ComponentModel.Browsable(False)> _
    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property LogEnabled() As Boolean
        Get
            Return Me.ChkLogEnabled.Checked
        End Get
        Set(ByVal value As Boolean)
            Me.ChkLogEnabled.Checked = value
        End Set
    End Property

    <System.ComponentModel.Browsable(False)> _
    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property Information() As String
        Get
            Try
                Return Me.MEdtInformation.Text
            Catch
                Return ""
            End Try
        End Get
        Set(ByVal value As String)
            If String.IsNullOrEmpty(value) Then
                Me.MEdtInformation.Text = ""
            Else
                Me.MEdtInformation.Text = value
            End If
        End Set
    End Property

#End Region

#Region "Combo row changed event (Used for task specific controls)"
    Public Event RadProcessIDChanged(ByVal radProcessID As System.Guid)
#End Region

#Region "Combo row"
    <System.ComponentModel.Browsable(False)> _
    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property RadProcessID() As System.Guid
        Get
            ' Return Nothing from a Guid property yields Guid.Empty, so an empty combo reads as
            ' Guid.Empty; any other EditValue is converted to Guid on return.
            Dim objRecordRadId As Object

            objRecordRadId = Me.CmbRadProcessID.EditValue
            If objRecordRadId Is Nothing Then
                Return Nothing
            Else
                Return objRecordRadId
            End If
        End Get
        Set(ByVal value As System.Guid)
            ' While the control is initializing, the setter changes nothing. Otherwise the value
            ' is always written, but RadProcessIDChanged fires only when it differs from the
            ' current EditValue. An EditValue of Nothing never equals a Guid, so setting
            ' Guid.Empty onto an empty combo does raise the event.
            If Me.IsInitializing = False Then
                If value.Equals(Me.CmbRadProcessID.EditValue) = False Then
                    Me.CmbRadProcessID.EditValue = value
                    RaiseEvent RadProcessIDChanged(value)
                Else
                    Me.CmbRadProcessID.EditValue = value
                End If
            End If
        End Set
    End Property

    Private _RadProcess As Torvovia.Interfaces.IRadProcessObject
    <System.ComponentModel.Browsable(False)> _
    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property RadProcess() As Torvovia.Interfaces.IRadProcessObject
        Get
            ' Fetches the process object from RenreLorSchedule by the current RadProcessID and
            ' caches it. It fetches again when the cached object's RadProcessID no longer matches
            ' the combo. Each newly fetched object gets the system arguments through Init. A
            ' Nothing result is returned as is; because the cache is then Nothing, the next read
            ' tries the fetch again.
            If _RadProcess Is Nothing Then
                _RadProcess = RenreLorSchedule.GetRadProcess(Me.RadProcessID)
                If _RadProcess Is Nothing Then
                Else
                    _RadProcess.Init(Me.mSysArgs)
                End If
            Else
                If _RadProcess.RadProcessID.Equals(Me.RadProcessID) = False Then
                    ' Needs updating!
                    _RadProcess = RenreLorSchedule.GetRadProcess(Me.RadProcessID)
                    If _RadProcess Is Nothing Then
                    Else
                        _RadProcess.Init(Me.mSysArgs)
                    End If
                End If
            End If
            Return _RadProcess
        End Get
    End Property
    <System.ComponentModel.Browsable(False)> _
    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property ReportCriteriaControlID() As System.Guid
        Get
            ' The criteria record is keyed by the selected process's own Guid, and reads
            ' Guid.Empty when no process object is available.
            If RadProcess Is Nothing Then
                Return Nothing
            Else
                Return RadProcess.RadProcessID
            End If
        End Get
    End Property

    Private mReportCriteriaControl As Torvovia.Core.ReportCriteriaControl
    <System.ComponentModel.Browsable(False)> _
    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public ReadOnly Property ReportCriteriaControl() As Torvovia.Core.ReportCriteriaControl
        Get
            Dim objReportCriteriaControl As Torvovia.Core.ReportCriteriaControl
            Dim objResult As Torvovia.Interfaces.IMethodResult

            ' Torvovia Only
            If Me.ReportCriteriaControlID = System.Guid.Empty Then
                Return Nothing
            Else
                ' check that this is a ReportCriteriaControl task
                Select Case RadProcess.SubscriptionTypeId
                    Case Torvovia.Interfaces.Constants.SubscriptionTypeIndex.Torvovia
                        ' a ReportCriteriaControl is possible
                    Case Else
                        ' None of these are possible, so shouldn't be here!
                        Return Nothing
                End Select

                ' If an ReportCriteriaControl object is not present then create one!
                If mReportCriteriaControl Is Nothing Then
                    mReportCriteriaControl = New Torvovia.Core.ReportCriteriaControl(Me.mSysArgs)
                    mReportCriteriaControl.AddNew()
                End If
                objReportCriteriaControl = mReportCriteriaControl
                With objReportCriteriaControl
                    ' If ReportCriteriaControl id not correct then open the correct record
                    If CType(.ID, System.Guid) <> Me.ReportCriteriaControlID Then
                        If Me.ReportCriteriaControlID = System.Guid.Empty Then
                            .AddNew()
                        Else
                            objResult = .OpenRecord(Me.ReportCriteriaControlID)
                            If objResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK Then
                                ' Ok!
                            Else
                                ' Clearing the cache before throwing stops a failed open from
                                ' leaving a wrongly keyed object to be returned later.
                                mReportCriteriaControl = Nothing
                                Throw New ApplicationException("Unable to open ReportCriteriaControl record. " & objResult.ErrorMessage)
                            End If
                        End If

                    End If
                End With
            End If
            Return mReportCriteriaControl

        End Get
    End Property

#End Region

#Region "Object Events - Publicised properties and methods"

    <System.ComponentModel.Browsable(False)> _
    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Private mdteCreatedDateTime As Date
    Public Property CreatedDateTime() As Date
        Get
            Return mdteCreatedDateTime
        End Get
        Set(ByVal value As Date)
            mdteCreatedDateTime = value
        End Set
    End Property

    <System.ComponentModel.Browsable(False)> _
    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Private mdteDeletedDate As Date
    Public Property DeletedDate() As Date
        Get
            Return mdteDeletedDate
        End Get
        Set(ByVal value As Date)
            mdteDeletedDate = value
        End Set
    End Property

    <System.ComponentModel.Browsable(False)> _
    <System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Private mwConcurTimeStamp() As Byte
    Public Property ConcurTimeStamp() As Byte()
        Get
            Return mwConcurTimeStamp
        End Get
        Set(ByVal value() As Byte)
            mwConcurTimeStamp = value
        End Set
    End Property

#End Region

#Region "Init method (Should only be called once)"

    ''' <summary>
    ''' Uses the caller's Subscription as DataObject. SysArgs is checked first because InitCommon
    ''' dereferences it, and the CType requires it to be a Torvovia.Core.SystemArguments.
    ''' </summary>
    Public Overloads Sub Init(ByVal businessObject As Torvovia.Core.Subscription)
        If businessObject Is Nothing Then
            Throw New System.ArgumentNullException("businessObject")
        End If
        If businessObject.SysArgs Is Nothing Then
            Throw New System.NullReferenceException("SysArgs property of business object is not set")
        End If
        Me.DataObject = businessObject
        Me.InitCommon(CType(businessObject.SysArgs, Torvovia.Core.SystemArguments))
    End Sub

    ''' <summary>
    ''' Leaves DataObject as it is; InitCommon creates a new Subscription only when none was set,
    ''' for example through the BusinessObject setter.
    ''' </summary>
    Public Overloads Sub Init(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments)
        If sysArgs Is Nothing Then
            Throw New System.ArgumentNullException("sysArgs")
        End If

        Me.InitCommon(sysArgs)

    End Sub

    <System.ComponentModel.Browsable(False)> _
    Public Property BusinessObject() As Torvovia.Core.Subscription
        Get
            ' Returns Nothing when DataObject is unset or holds some other type, so callers such
            ' as IsNew must check before use.
            If TypeOf Me.DataObject Is Torvovia.Core.Subscription Then
                Return DataObject
            Else
                Return Nothing
            End If
        End Get
        Set(ByVal value As Torvovia.Core.Subscription)
            Me.DataObject = value
        End Set
    End Property

    ''' <summary>
    ''' Stores the arguments and assigns objObjectEvents, whose Handles clauses near the end of the
    ''' class then receive that source's events. It supplies a default Subscription and registers
    ''' the editors, which must happen before OpenRecord or SaveRecord.
    ''' </summary>
    Private Sub InitCommon(ByVal sysArgs As Torvovia.Interfaces.ISystemArguments)

        Me.mSysArgs = sysArgs
        Me.objObjectEvents = sysArgs.ObjectEvents

        If Me.DataObject Is Nothing Then
            Me.DataObject = New Torvovia.Core.Subscription(sysArgs)
        End If

        Me.DataBoundControlsInit()

    End Sub

    Public Sub Close()
        Me.Finalize()
    End Sub

#End Region

#Region "Methods - Public"

    ''' <summary>
    ''' Goes ahead only when the base class's CanIMoveOn agrees, then loads a blank record through
    ''' OpenRecord(0) and forces focus back to the name box even if it was set before.
    ''' </summary>
    Public Overrides Sub AddNew()
        Dim blnAllOK As Boolean

        blnAllOK = Me.CanIMoveOn
        If blnAllOK Then
            blnAllOK = Me.OpenRecord(0)
        End If
        If blnAllOK Then
            Me.DirtyReset()
            Me.FirstFocusSet(True)
        End If

    End Sub

    ''' <summary>
    ''' A value of 0 means a new record: DataObject.AddNew runs and the state becomes NewRecord. Any
    ''' other value opens that Subscription. On failure the state becomes NoRecord, the error is
    ''' shown and False is returned with the editors untouched.
    ''' </summary>
    Public Overloads Function OpenRecord(ByVal value As Integer) As Boolean
        Dim objResult As Torvovia.Interfaces.IMethodResult

        If Me.DataObject Is Nothing Then
            Throw New System.NullReferenceException("DataObject is not set, call Init first!")
        End If

        If value = 0 Then
            Me.DataObject.AddNew()
            Me.BaseEditRecordState = BaseForms.BaseEditForm.BaseEditRecordStateIndex.NewRecord
        Else
            objResult = Me.BusinessObject.OpenRecord(value)
            If objResult.Result = Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK Then
                Me.BaseEditRecordState = BaseForms.BaseEditForm.BaseEditRecordStateIndex.ExistingRecord
            Else
                Me.BaseEditRecordState = BaseForms.BaseEditForm.BaseEditRecordStateIndex.NoRecord
                Me.mSysArgs.ShowErr(Me, objResult)
                Return False
            End If
        End If
        Me.CreatedDateTime = Me.BusinessObject.CreatedDateTime

        ' LoadListControls runs before SetUIData because it resets RadProcessID to Guid.Empty and
        ' SubscriptionTypeId to 0. In the reverse order those resets would wipe the values just
        ' loaded.
        Me.LoadListControls()
        Me.SetUIData()
        'Sets default values for a new record
        If Me.BaseEditRecordState = BaseForms.BaseEditForm.BaseEditRecordStateIndex.NewRecord Then
            ' Defaults are applied after SetUIData, so the blank object's values do not overwrite
            ' them.
            Me.ApplyDefaultValues(Me)
        End If

        ' Id and OldId both take the requested value; SaveRecord later reopens the record by OldId
        ' before writing.
        Me.Id = value
        Me.OldId = value
        ' Runs last, because SetUIData, the defaults and the combo resets all fire
        ' EditValueChanged handlers that call DirtyChanged.
        Me.DirtyReset()
        UIHasErrors()
        Return True
    End Function

    Public Overrides Function SaveRecord() As Boolean
        Dim objResult As Torvovia.Interfaces.IMethodResult

        ' Refuses to save while the control is still initializing.
        If Me.IsInitializing Then
            Return False
        End If

        objResult = Me.FormIsValid()
        If objResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK Then
            Me.mSysArgs.ShowErr(Me, objResult)
            Return False
        End If


        With Me.BusinessObject
            ' A new record is saved as it stands. An existing one is reopened by OldId first, so
            ' GetUIData writes the editor values, including the ConcurTimeStamp captured at load,
            ' over the currently stored record.
            If .IsNew Then
            Else
                objResult = .OpenRecord(Me.OldId)
                If objResult.Result <> Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK Then
                    Me.mSysArgs.ShowErr(Me, objResult)
                    Return False
                End If
            End If
            Call Me.GetUIData()

            ' With no changes the save is skipped, but DirtyReset still runs, RecordSaved is still
            ' raised and True is returned.
            If .HasChanges Then
                objResult = .SaveRecord()

                Select Case objResult.Result
                    Case Torvovia.Interfaces.IMethodResult.MethodResultStatus.Failed
                        Me.mSysArgs.ShowErr(Me, objResult)
                        Return False
                    ' On OK, a second edit form opens on the same Id. OK and Cancel both leave the
                    ' record dirty and return False.
                    Case Torvovia.Interfaces.IMethodResult.MethodResultStatus.RecordLocked
                        ' Record locked!
                        ' open record to see who has locked it
                        Dim dlgres As System.Windows.Forms.DialogResult

                        dlgres = Me.MessageBoxShow(objResult.ErrorMessage & vbCrLf & "Re-open this record now?", Me.Text, MessageBoxButtons.OKCancel, MessageBoxIcon.Question)
                        If dlgres = System.Windows.Forms.DialogResult.OK Then
                            Dim objNewForm As New Torvovia.WinUI.SubscriptionEdit(Me.mSysArgs)

                            objNewForm.OpenForm(CInt(Me.Id))
                            objNewForm.Text = "Re-opened: " & objNewForm.Text
                        End If
                        Return False

                    Case Torvovia.Interfaces.IMethodResult.MethodResultStatus.OK

                    Case Else
                        Me.mSysArgs.ShowErr(Me, objResult)
                        Return False
                End Select

                Me.SavingParentRecord = True

                ' The saved object's ID replaces the form's Id, so a new record gets its assigned
                ' key. Example: a new record with Id 0 saved as ID 42 gives Id 42 and OldId 42, so
                ' the next SaveRecord reopens 42.
                Me.Id = CInt(.ID)
                Me.OldId = CInt(Me.Id)
                ' The stamp is refreshed from the saved object so that the next save carries the
                ' stamp of this save.
                Me.ConcurTimeStamp = .ConcurTimeStamp
                Me.BaseEditRecordState = BaseForms.BaseEditForm.BaseEditRecordStateIndex.ExistingRecord
                Me.SavingParentRecord = False
            End If

            Call Me.DirtyReset()
        End With

        SendObjectsEventsMessageIfRequired()

        RaiseEvent RecordSaved(Me)

        Return True

    End Function

    Public Sub LoadListControls()

        ' Setting RadProcessID back to Guid.Empty can raise RadProcessIDChanged unless the control
        ' is initializing.
        ControlLoadsModule.CmbRadProcessIdLoad(Me.CmbRadProcessID, "< Select >")
        Me.RadProcessID = Nothing

        ' The type combo is refilled from the server date, then cleared to 0, the value the rest
        ' of the class reads as no type.
        ControlLoadsModule.CmbSubscriptionTypeIdLoad(Me.mSysArgs, Me.CmbSubscriptionTypeId, Torvovia.Interfaces.Constants.addItemIndex.SelectIndex, Me.mSysArgs.GetServerDate)
        SubscriptionTypeId = 0

    End Sub

#End Region

#Region "Methods - Private"

    ''' <summary>
    ''' Pairs each editor with a data name that matches the like-named property on this control and
    ''' on the Subscription.
    ''' </summary>
    Private Sub DataBoundControlsInit()
        AddDataBoundControl(Me.TxtSubscriptionName, "SubscriptionName")
        AddDataBoundControl(Me.CmbSubscriptionTypeId, "SubscriptionTypeId")
        AddDataBoundControl(Me.ChkLogEnabled, "LogEnabled")
        AddDataBoundControl(Me.MEdtInformation, "Information")

        AddDataBoundControl(Me.CmbRadProcessID, "RadProcessID")

    End Sub

    ''' <summary>
    ''' Returns False rather than throwing when no Subscription is set.
    ''' </summary>
    Public Function IsNew() As Boolean
        If Me.BusinessObject Is Nothing Then
            Return False
        Else
            Return Me.BusinessObject.IsNew
        End If
    End Function

    Public Sub FirstFocusSet(ByVal override As Boolean)
        Try
            ' Passing True moves focus every time; without it focus moves only once per control.
            ' Any exception from Focus is ignored.
            If Not mbFirstFocusSet Or override Then
                mbFirstFocusSet = True
                Me.TxtSubscriptionName.Focus()
            End If
        Catch
        End Try
    End Sub

#End Region

#Region "Events"

    Private Sub objObjectEvents_evtObjectChanged(ByVal ObjectType As String, ByVal Action As Torvovia.Interfaces.IObjectEvents.zalbeRexAction, ByVal Values As Object) Handles objObjectEvents.evtObjectChanged

    End Sub

    Private Sub objObjectEvents_evtSendMessage(ByVal MessageId As Long, ByVal Message As Object) Handles objObjectEvents.evtSendMessage

    End Sub
    ''' <summary>
    ''' Each editor marks the record dirty on change; exceptions are shown through ShowErr rather
    ''' than passed up to the editor.
    ''' </summary>
    Private Sub TxtSubscriptionName_EditValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtSubscriptionName.EditValueChanged
        Try

            Me.DirtyChanged()

        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Validated re-runs UIHasErrors so error display follows each editor as the user leaves it.
    ''' </summary>
    Private Sub TxtSubscriptionName_Validated(sender As Object, e As System.EventArgs) Handles TxtSubscriptionName.Validated
        Me.UIHasErrors()
    End Sub
    Private Sub CmbSubscriptionTypeId_EditValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbSubscriptionTypeId.EditValueChanged
        Try

            Me.DirtyChanged()

        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub CmbSubscriptionTypeId_Validated(sender As Object, e As System.EventArgs) Handles CmbSubscriptionTypeId.Validated
        Me.UIHasErrors()
    End Sub
    Private Sub ChkLogEnabled_EditValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkLogEnabled.EditValueChanged
        Try

            Me.DirtyChanged()

        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub ChkLogEnabled_Validated(sender As Object, e As System.EventArgs) Handles ChkLogEnabled.Validated
        Me.UIHasErrors()
    End Sub

    Private Sub MEdtInformation_EditValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MEdtInformation.EditValueChanged
        Try

            Me.DirtyChanged()

        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub MEdtInformation_Validated(sender As Object, e As System.EventArgs) Handles MEdtInformation.Validated
        Me.UIHasErrors()
    End Sub

    Public Overrides Sub SetUIData()

        With Me.BusinessObject
            ' The name, type, log flag and information go into the editors first, and each change
            ' fires that editor's EditValueChanged handler.
            Me.SubscriptionName = .SubscriptionName
            Me.SubscriptionTypeId = .SubscriptionTypeId
            Me.LogEnabled = .LogEnabled
            Me.Information = .Information

            ' Setting the process fires CmbRadProcessID_EditValueChanged. If the stored process's
            ' type differs from the stored SubscriptionTypeId, that handler replaces the type with
            ' the process's type.
            Me.RadProcessID = .RadProcessID

            ' These three values have no editors and are held in fields. GetUIData writes
            ' DeletedDate and the stamp back, but not CreatedDateTime.
            Me.CreatedDateTime = .CreatedDateTime
            Me.DeletedDate = .DeletedDate
            Me.ConcurTimeStamp = .ConcurTimeStamp
        End With

    End Sub

    ''' <summary>
    ''' A missing business object gives an Invalid result; otherwise the result is whatever
    ''' UIHasErrors reports.
    ''' </summary>
    Private Function FormIsValid() As Torvovia.Interfaces.IMethodResult
        If Me.BusinessObject Is Nothing Then
            Return New Torvovia.Core.MethodResult(Torvovia.Interfaces.IMethodResult.MethodResultStatus.Invalid, "Business Object not set.")
        End If

        Return Me.UIHasErrors
    End Function

    ''' <summary>
    ''' Copies each editor value and the held stamp into the Subscription, so SaveRecord must call
    ''' it after reopening by OldId or the reopen would overwrite the edits.
    ''' </summary>
    Public Overrides Sub GetUIData()
        With Me.BusinessObject
            .SubscriptionName = Me.SubscriptionName
            .SubscriptionTypeId = Me.SubscriptionTypeId
            .LogEnabled = Me.LogEnabled
            .Information = Me.Information
            .RadProcessID = Me.RadProcessID
            .DeletedDate = Me.DeletedDate
            .ConcurTimeStamp = Me.ConcurTimeStamp
        End With
    End Sub

    ''' <summary>
    ''' Used from GotFocus, so focus moves to the name box only the first time the control gets
    ''' focus.
    ''' </summary>
    Private Sub FirstFocusSet()
        FirstFocusSet(False)
    End Sub

    Private Sub SubscriptionEditControl_GotFocus(sender As Object, e As System.EventArgs) Handles Me.GotFocus
        Me.FirstFocusSet()
    End Sub

    Private Sub CmbRadProcessID_EditValueChanged(sender As Object, e As System.EventArgs) Handles CmbRadProcessID.EditValueChanged
        ' Marks the record dirty before the Try, so even a failing lookup below still counts as an
        ' edit.
        Me.DirtyChanged()
        Try
            If Me.RadProcess Is Nothing Then
            Else
                ' The type follows the chosen process, so the user's own type choice is replaced
                ' whenever a process object is found.
                Me.SubscriptionTypeId = CInt(Me.RadProcess.SubscriptionTypeId)
            End If
            ' The name is filled from the combo's display text only when it is empty and a process
            ' is chosen. Example: with an empty name, choosing a process shown as "Daily" sets the
            ' name to "Daily"; a name the user typed stays.
            If Me.SubscriptionName.Length = 0 And Me.RadProcessID <> System.Guid.Empty Then
                Me.SubscriptionName = Me.CmbRadProcessID.Text
                Me.UIHasErrors()
            End If
            ' Raised on every change of the combo; any exception from the lookups above is
            ' swallowed silently.
            RaiseEvent RadProcessIDChanged(Me.RadProcessID)
        Catch
        End Try
    End Sub

    Private Sub CmbRadProcessID_Validated(sender As Object, e As EventArgs) Handles CmbRadProcessID.Validated
        Me.UIHasErrors()
    End Sub


#End Region

End Class
