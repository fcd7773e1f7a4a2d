' Edits one subscription record together with its companion output-subscription record, so that
' one form covers the schedule, data source and delivery settings. The base form's button events
' go to the embedded SubscriptionEditControl. OpenForm opens the subscription, then loads the
' output subscription by that subscription's id and pushes its fields into the controls.
' SaveRecord runs the other way: it saves the subscription first, then reads the controls back
' into OutputSubscription, validates it and saves it. Lookup records are created lazily, cached in
' fields and reopened whenever the matching control's selected id changes. Object-change
' notifications close the form when its subscription is deleted, and the schedule process and log
' grids are set up once, on first use.
Imports System.ComponentModel
Imports Torvovia.Core
Imports Torvovia.Interfaces

Public Class SubscriptionEdit
  Private mListSource As IFormListHelper

  ''' <summary>
  ''' Starts a blank subscription in the embedded control; the cancel flag is left untouched, so the
  ''' base form carries on.
  ''' </summary>
  Private Sub SubscriptionEdit_AddButtonClicked(ByRef cancel As Boolean) Handles Me.AddButtonClicked
    EditCtrl.AddNew()
  End Sub
  ''' <summary>
  ''' SaveRecord saves both the subscription and the output subscription. The form closes only when
  ''' both saves succeed and SaveClosesForm is set. Exceptions are reported through ShowErr and not
  ''' passed on.
  ''' </summary>
  Private Sub SubscriptionEdit_SaveButtonClicked(ByRef cancel As Boolean) Handles Me.SaveButtonClicked
    Try
      If Not SaveRecord() Then
        Exit Sub
      End If
      If SaveClosesForm Then
        Me.Close()
      End If

    Catch ex As Exception
      mSysArgs.ShowErr(System.Reflection.MethodBase.GetCurrentMethod().Name, ex)
    End Try
  End Sub
  ''' <summary>
  ''' Closing still goes through FormClosing, where CanIMoveOn can stop it.
  ''' </summary>
  Private Sub SubscriptionEdit_CancelButtonClicked(ByRef cancel As Boolean) Handles Me.CancelButtonClicked
    Try
      Me.Close()
    Catch ex As Exception
      mSysArgs.ShowErr(System.Reflection.MethodBase.GetCurrentMethod().Name, ex)
    End Try
  End Sub
  ''' <summary>
  ''' Opens only the subscription itself; the output subscription is loaded by OpenForm. The id must
  ''' convert to Integer. Cancel reports back to the base form whether the open failed.
  ''' </summary>
  Private Sub SubscriptionEdit_DoOpenRecord(ByVal id As Object, ByRef cancel As Boolean) Handles Me.DoOpenRecord
    If EditCtrl.OpenRecord(CInt(id)) Then
      cancel = False
      Exit Sub
    End If
    cancel = True
    Exit Sub
  End Sub
  ''' <summary>
  ''' If SaveRecord throws, cancel keeps whatever value the caller passed in.
  ''' </summary>
  Private Sub SubscriptionEdit_DoSaveRecord(ByRef cancel As Boolean) Handles Me.DoSaveRecord
    Try
      cancel = Not SaveRecord()
    Catch ex As Exception
      mSysArgs.ShowErr(System.Reflection.MethodBase.GetCurrentMethod().Name, ex)
    End Try
  End Sub
  ''' <summary>
  ''' A failed icon load is ignored. OpenForm later replaces this icon with a different resource.
  ''' </summary>
  Private Sub SubscriptionEdit_Load(sender As Object, e As EventArgs) Handles Me.Load
    Try
      Me.Icon = ObjectImageManager.IconFromBitmap(CType(ObjectImageManager.LoadObjectImage(GetType(Subscription).Name), Bitmap))
    Catch
    End Try
  End Sub
  ''' <summary>
  ''' Focus goes to the first field only once the form is visible; any error here is ignored.
  ''' </summary>
  Private Sub SubscriptionEdit_Shown(sender As Object, e As EventArgs) Handles Me.Shown
    Try
      EditCtrl.FirstFocusSet(True)
    Catch
    End Try
  End Sub
  ''' <summary>
  ''' Raised by the Id setter, and only when the id actually changes.
  ''' </summary>
  Private Sub SubscriptionEdit_IdChanged(ByVal value As Object) Handles Me.IdChanged
    Try
      BaseTabsRefresh()
    Catch ex As Exception
      mSysArgs.ShowErr(Me.Name + "." + System.Reflection.MethodBase.GetCurrentMethod().Name, ex)
    End Try
  End Sub
  ''' <summary>
  ''' CanIMoveOn decides whether closing may go ahead. When it refuses, both the base form's
  ''' FormClosingCancel flag and e.Cancel are set, and BaseTabsClose is skipped.
  ''' </summary>
  Private Sub SubscriptionEdit_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
    Try
      If Not CanIMoveOn() Then
        FormClosingCancel = True
        e.Cancel = True
        Exit Sub
      End If
      e.Cancel = False
      BaseTabsClose()
    Catch ex As Exception
      mSysArgs.ShowErr(Me.Name + "." + System.Reflection.MethodBase.GetCurrentMethod().Name, ex)
    End Try
  End Sub
  ''' <summary>
  ''' Falls back to the shared SysArgsCommon arguments.
  ''' </summary>
  Public Sub New()
    MyClass.New(BaseBusinessClass.SysArgsCommon, Nothing)
  End Sub
  Public Sub New(ByVal sysArgs As ISystemArguments)
    MyClass.New(sysArgs, Nothing)
  End Sub
  ''' <summary>
  ''' InitializeComponent must run before NewCommon, because NewCommon works on the designer-created
  ''' controls.
  ''' </summary>
  Public Sub New(ByVal sysArgs As ISystemArguments, ByVal listSource As IFormListHelper)
    ' This call is required by the Windows Form Designer.
    InitializeComponent()
    NewCommon(sysArgs, listSource)
  End Sub
  Public Sub New(businessObject As Subscription)
    MyClass.New(businessObject, Nothing)
  End Sub
  ''' <summary>
  ''' Only the business object's SysArgs are taken from it. A null object throws before any form
  ''' setup runs.
  ''' </summary>
  Public Sub New(businessObject As Subscription, listSource As IFormListHelper)
    ' This call is required by the Windows Form Designer.
    InitializeComponent()
    If businessObject Is Nothing Then
      Throw New ArgumentNullException("businessObject", "businessObject is null.")
    End If
    NewCommon(businessObject.SysArgs, listSource)
  End Sub
  ''' <summary>
  ''' The order matters: the data-bound controls are registered before DataObject is taken from the
  ''' edit control, and that happens before the edit control is initialised. Assigning
  ''' objObjectEvents attaches the handlers declared with Handles objObjectEvents. A null sysArgs
  ''' throws before anything is stored.
  ''' </summary>
  Private Sub NewCommon(sysArgs As ISystemArguments, listSource As IFormListHelper)
    If sysArgs Is Nothing Then
      Throw New ArgumentNullException("sysArgs", "sysArgs is null.")
    End If
    mSysArgs = sysArgs
    objObjectEvents = sysArgs.ObjectEvents

    DataBoundControlsInit()
    DataObject = EditCtrl.DataObject

    EditCtrl.Init(sysArgs)

    SubscriptionDataDrivenControl1.Init(mSysArgs)
    ' Fixed lower size limit of 913 by 573 pixels.
    Me.MinimumSize = New Size(913, 573)

    ' Add this instance to the forms collection
    Application.Forms.Add(Me)
  End Sub
  ''' <summary>
  ''' Setting objObjectEvents to Nothing detaches its Handles-bound handlers, so a closed form stops
  ''' reacting to object notifications. The form is also taken back out of the Application.Forms
  ''' collection it joined in NewCommon.
  ''' </summary>
  Private Sub SubscriptionEdit_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
    objObjectEvents = Nothing
    mListSource = Nothing
    mSysArgs = Nothing
    EditCtrl.Close()

    ' Removing this instance from the forms collection
    Application.Forms.Remove(Me)
  End Sub
  ''' <summary>
  ''' Carries the new id value, raised from the Id setter.
  ''' </summary>
  Public Event IdChanged(ByVal value As Object)
  ''' <summary>
  ''' Browsable(False) keeps this pass-through to the edit control's MessageID out of the designer's
  ''' property grid.
  ''' </summary>
  <Browsable(False)>
  Public Property MessageID As Integer
    Get
      Return EditCtrl.MessageID
    End Get
    Set(ByVal value As Integer)
      EditCtrl.MessageID = value
    End Set
  End Property
  ''' <summary>
  ''' Reads and writes go straight through to the edit control.
  ''' </summary>
  Public Overrides Property Id As Object
    Get
      Return EditCtrl.Id
    End Get
    Set(ByVal value As Object)
      With EditCtrl
        Dim wContinue As Boolean
        ' The old and new ids are compared before assigning, so IdChanged fires only on a real
        ' change. For example, if Id is 5, setting 5 raises nothing and setting 7 raises
        ' IdChanged(7). CInt means the value must convert to Integer, and Nothing becomes 0.
        wContinue = (Not Object.Equals(.Id, value))
        .Id = CInt(value)
        If wContinue Then
          RaiseEvent IdChanged(value)
        End If
      End With
    End Set
  End Property
  Public ReadOnly Property EditCtrl As SubscriptionEditControl
    Get
      Return SubscriptionEditControl1
    End Get
  End Property
  ''' <summary>
  ''' Opens the record with an empty list of default values.
  ''' </summary>
  Public Sub OpenForm(id As Integer)
    Me.OpenForm(id, New List(Of DefaultValue))
  End Sub
  ''' <summary>
  ''' If the subscription cannot be opened, the form is closed and disposed without ever being
  ''' shown. Otherwise the list controls load before the output subscription, so the FTP combo has
  ''' data when the stored value is selected. OpenOutputSubscriptionRecordBySubscriptionId selects
  ''' the FilterBy tab, and that choice is then overridden here to General. DirtyReset runs last so
  ''' that filling the controls does not leave the form marked dirty.
  ''' </summary>
  Public Sub OpenForm(id As Integer, defaultValues As List(Of DefaultValue))
    With EditCtrl
      .DefaultValues = defaultValues
      If Not .OpenRecord(id) Then
        Me.Close()
        Me.Dispose()
        Exit Sub
      End If

      ListControlsLoad()
      OpenOutputSubscriptionRecordBySubscriptionId(CInt(.Id))
      BaseTabsRefresh()
      TabVisibleStatesRefresh()
      XtraTabCtrl.SelectedTabPage = XtraTabPageGeneral
      DirtyReset()

    End With
    Me.Show()
    Me.Icon = ObjectImageManager.IconFromBitmap(My.Resources.RadSchedule)
  End Sub
  ''' <summary>
  ''' The FTP combo lists only accounts that are active, whose DeletedDate equals the empty-date
  ''' constant, and whose direction is OtherEmailFileWrite. The same direction is set on the
  ''' template object and registered as a default value for FtpAccessDirectionId. Setting
  ''' FTPAccessId to 0 clears the selection until SetOutputSubscriptionUIData assigns the stored
  ''' value.
  ''' </summary>
  Private Sub ListControlsLoad()
    Dim ftpFa As FtpAccess.FilterArguments
    ftpFa = New FtpAccess.FilterArguments
    ftpFa.Active("=") = True
    ftpFa.DeletedDate("=") = Torvovia.Interfaces.Constants.EmptyDateValue
    ftpFa.FtpAccessDirectionId("=") = CInt(FtpAccessDirection.FtpAccessDirectionIndex.OtherEmailFileWrite)

    With CmbFTPAccessId
      .Init(New FtpAccess(mSysArgs) With {.EditUIFormat = FtpAccessDirection.FtpAccessDirectionIndex.OtherEmailFileWrite}, ftpFa)
      .AddDefaultPropertyValue("FtpAccessDirectionId", CInt(FtpAccessDirection.FtpAccessDirectionIndex.OtherEmailFileWrite))
    End With
    FTPAccessId = 0

    SubscriptionDataDrivenControl1.Init(mSysArgs)
  End Sub
  ''' <summary>
  ''' visible starts as False. So the four option tabs appear only when a RadProcess is set and its
  ''' subscription type is CustomCriteria; a null RadProcess or any other type hides them.
  ''' </summary>
  Private Sub TabVisibleStatesRefresh()
    With EditCtrl
      Dim visible As Boolean
      If Not .RadProcess Is Nothing Then
        Select Case .RadProcess.SubscriptionTypeId
          Case Torvovia.Interfaces.Constants.SubscriptionTypeIndex.CustomCriteria
            visible = True
        End Select
      End If
      XtraTabPageFilterBy.PageVisible = visible
      XtraTabPageSendVia.PageVisible = visible
      XtraTabPageFileOptions.PageVisible = visible
      XtraTabPageSubscriberQuery.PageVisible = visible
    End With
  End Sub
  ''' <summary>
  ''' The subscription type is derived from the subscriber query. A non-empty query forces
  ''' DataDriven. An empty query turns DataDriven back into CustomCriteria. Any other type is left
  ''' as it is. For example, a DataDriven record whose query was cleared is saved as CustomCriteria.
  ''' </summary>
  Public Overrides Function SaveRecord() As Boolean
    With EditCtrl
      If SubscriptionDataDrivenControl1.SubscriberQuery.Length > 0 Then
        .SubscriptionTypeId = Torvovia.Interfaces.Constants.SubscriptionTypeIndex.DataDriven
      Else
        If .SubscriptionTypeId = Torvovia.Interfaces.Constants.SubscriptionTypeIndex.DataDriven Then
          .SubscriptionTypeId = Torvovia.Interfaces.Constants.SubscriptionTypeIndex.CustomCriteria
        End If
      End If
      ' The subscription is saved first, so its Id exists before the output subscription is tied
      ' to it.
      If Not .SaveRecord() Then
        Return False
      End If
      ' The branch uses the RadProcess's subscription type, not the type just set on the edit
      ' control. If the output save fails, the subscription save already done stays in place and
      ' False is returned without DirtyReset.
      Select Case .RadProcess.SubscriptionTypeId
        Case Torvovia.Interfaces.Constants.SubscriptionTypeIndex.CustomCriteria,
             Torvovia.Interfaces.Constants.SubscriptionTypeIndex.DataDriven
          If Not OutputSubscriptionSaveRecord(CInt(.Id)) Then
            Return False
          End If
        Case Else
      End Select
      .DirtyReset()
    End With
    Return True
  End Function
  ''' <summary>
  ''' EditValue is converted implicitly to Integer; 0 means no FTP account is selected.
  ''' </summary>
  Public Property FTPAccessId As Integer
    Get
      Return CmbFTPAccessId.EditValue
    End Get
    Set(value As Integer)
      CmbFTPAccessId.EditValue = value
    End Set
  End Property
  ''' <summary>
  ''' Used by UIHasErrors. Subscriber fields are copied only for DataDriven subscriptions and are
  ''' blanked otherwise. The filter argument id becomes Guid.Empty for CustomCriteria and the combo
  ''' value for ReportCriteriaControl; any other data format leaves the previous value.
  ''' </summary>
  Private Sub GetUIDataForOutputSubscriptionBusinessObject()
    With OutputSubscription
      .SubscriptionId = SubscriptionId
      Select Case EditCtrl.SubscriptionTypeId
        Case Torvovia.Interfaces.Constants.SubscriptionTypeIndex.DataDriven
          .SubscriberQuery = SubscriptionDataDrivenControl1.SubscriberQuery
          .SubscriberFilterMatchData = SubscriptionDataDrivenControl1.SubscriberFilterMatchData
          .SubscriberColumnEmailAddress = SubscriberColumnEmailAddress
        Case Else
          .SubscriberQuery = String.Empty
          .SubscriberFilterMatchData = String.Empty
          .SubscriberColumnEmailAddress = String.Empty
      End Select
      .DataFormatId = DataFormatId
      Select Case DataFormatId
        Case CriteriaMethod.CriteriaMethodIndex.CustomCriteria
          .ReportCriteriaControlFilterArgumentID = Guid.Empty
        Case CriteriaMethod.CriteriaMethodIndex.ReportCriteriaControl
          .ReportCriteriaControlFilterArgumentID = ReportCriteriaControlFilterArgumentID
      End Select
      ' Email, path and FTP are reset first, and then only the one matching the delivery method is
      ' filled. For EmailToRecipient the subscriber email column is set again, overriding the
      ' blank from the earlier branch. For winsharefile, an FTP id of 0 is stored as -1.
      .EmailAddress = String.Empty
      .DeliveryPath = String.Empty
      .FTPAccessId = -1
      .DeliveryMethodId = DeliveryMethodId
      Select Case DeliveryMethodId
        Case Torvovia.Interfaces.Constants.DeliveryMethodIndex.EmailToRecipient
          .EmailAddress = EmailAddress
          .SubscriberColumnEmailAddress = SubscriberColumnEmailAddress
        Case Torvovia.Interfaces.Constants.DeliveryMethodIndex.winsharefile
          If FTPAccessId = 0 Then
            .FTPAccessId = -1
          Else
            .FTPAccessId = FTPAccessId
          End If
        Case Torvovia.Interfaces.Constants.DeliveryMethodIndex.Path
          .DeliveryPath = DeliveryPath
      End Select
      .DeliveryFormatId = CInt(FileFormatControl1.FileTypeId)
      .FilenameFormat = FileFormatControl1.FileName
      ' The delivery status is forced to NextRun here, whereas GetOutputSubscriptionUIData copies
      ' it from the combo.
      .DeliveryStatusId = DeliveryStatus.DeliveryStatusIndex.NextRun
      .ConcurTimeStamp = OutputSubscriptionConcurTimeStamp

      .CustomCriteria = GenericReportCriteriaControl1.GetCriteriaXML
    End With
  End Sub
  ''' <summary>
  ''' Copies the controls into OutputSubscription and validates both the subscription's business
  ''' object and the output subscription. ValidateRecordResult.AppendErrors is given both lists, and
  ''' validateResults is what gets shown and counted. The edit control's own check wins: if it
  ''' fails, its result is returned before any business-rule errors are shown. Exceptions are
  ''' reported and returned inside a MethodResult rather than thrown.
  ''' </summary>
  Public Function UIHasErrors() As IMethodResult
    Try
      ErrorsClear()

      GetUIDataForOutputSubscriptionBusinessObject()
      'Output Subscription
      Dim validateResults As List(Of IValidateRecordResult)
      validateResults = EditCtrl.BusinessObject.ValidateRecord
      Dim validateResultsOutput As List(Of IValidateRecordResult)
      validateResultsOutput = OutputSubscription.ValidateRecord
      ValidateRecordResult.AppendErrors(validateResults, validateResultsOutput)

      Dim result As IMethodResult
      result = SubscriptionEditControl1.UIHasErrors
      If result.Result <> IMethodResult.MethodResultStatus.Success Then
        Return result
      End If
      AddErrorsToUI(validateResults)
      If validateResults.Count > 0 Then
        Return New MethodResult(validateResults)
      End If
      Return New MethodResult(IMethodResult.MethodResultStatus.Success)
    Catch ex As Exception
      mSysArgs.ShowErr(Me, ex)
      Return New MethodResult With {.Exception = ex}
    End Try
  End Function
  ''' <summary>
  ''' A missing business object counts as not new.
  ''' </summary>
  Public Overrides Function IsNew() As Boolean
    With EditCtrl
      If .BusinessObject Is Nothing Then
        Return False
      End If
      Return .BusinessObject.IsNew
    End With
  End Function
  Private Sub XtraTabCtrlBase_SelectedPageChanged(sender As Object, e As DevExpress.XtraTab.TabPageChangedEventArgs) Handles XtraTabCtrlBase.SelectedPageChanged
    Try
      BaseTabsRefresh()
    Catch ex As Exception
      mSysArgs.ShowErr(Me.Name + "." + System.Reflection.MethodBase.GetCurrentMethod().Name, ex)
    End Try
  End Sub
  Private Sub BaseTabsRefresh()
    If ShowBaseTabControl Then
      Dim wTabName As String
      wTabName = XtraTabCtrlBase.SelectedTabPage.Name
    End If
  End Sub
  Private Sub BaseTabsClose()
  End Sub
  ''' <summary>
  ''' Only Subscription notifications matter. For Deleted, Values is either a list of ids or a
  ''' single id, and the form closes when its own Id is among them. For example, with Values = {3,
  ''' 8} and this form showing 8, the form closes.
  ''' </summary>
  Private Sub objObjectEvents_evtObjectChanged(ObjectType As String, Action As IObjectEvents.zalbeRexAction, Values As Object) Handles objObjectEvents.evtObjectChanged
    Try
      Select Case ObjectType
        Case NameOf(Subscription)
          Select Case Action
            Case IObjectEvents.zalbeRexAction.Deleted
              If TypeOf Values Is IList Then
                For Each deletedId As Integer In CType(Values, List(Of Integer))
                  If EditCtrl.Id.Equals(deletedId) Then
                    Me.Close()
                    Exit Sub
                  End If
                Next
                Exit Sub
              End If
              ' A Deleted notice that is not a list is treated as a single id convertible to
              ' Integer.
              Dim id1 As Integer = CType(Values, Integer)
              If EditCtrl.Id.Equals(id1) Then
                Me.Close()
                Exit Sub
              End If
            ' A RemoveAll notice for Subscription closes the form, whatever the id.
            Case IObjectEvents.zalbeRexAction.RemoveAll
              Me.Close()
          End Select
      End Select
    Catch ex As Exception
      mSysArgs.ShowErr(Me, Me.GetType.Name + " ." + System.Reflection.MethodBase.GetCurrentMethod().Name, ex)
    End Try
  End Sub
  Private Sub objObjectEvents_evtSendMessage(MessageId As Long, Message As Object) Handles objObjectEvents.evtSendMessage
  End Sub
  ''' <summary>
  ''' Falls back to 0 when the edit control's Id cannot be converted to Integer.
  ''' </summary>
  Public ReadOnly Property SubscriptionId As Integer
    Get
      Try
        Return CInt(EditCtrl.Id)
      Catch ex As Exception
        Return 0
      End Try
    End Get
  End Property
  Private mOutputSubscription As OutputSubscription
  ''' <summary>
  ''' Created on first use and then kept for the form's lifetime; reopening and AddNew act on this
  ''' same instance.
  ''' </summary>
  Public ReadOnly Property OutputSubscription As OutputSubscription
    Get
      If mOutputSubscription Is Nothing Then
        mOutputSubscription = New OutputSubscription(mSysArgs)
      End If
      Return mOutputSubscription
    End Get
  End Property

  ''' <summary>
  ''' A null EditValue returns Nothing, which is Guid.Empty for a Guid. Any other value is converted
  ''' to Guid.
  ''' </summary>
  Public Property ReportCriteriaControlFilterArgumentID As Guid
    Get
      Dim value = CmbReportCriteriaControlFilterArgumentID.EditValue
      If value Is Nothing Then
        Return Nothing
      End If
      Return value
    End Get
    Set(ByVal value As Guid)
      CmbReportCriteriaControlFilterArgumentID.EditValue = value
    End Set
  End Property
  Private mReportCriteriaControlFilterArgument As ReportCriteriaControlFilterArgument
  ''' <summary>
  ''' Caches one record and keeps it in step with the combo's selected id. If the ids already match,
  ''' the cache is returned. If the combo holds Guid.Empty, the cache is reset with AddNew.
  ''' Otherwise the record is reopened. When the open fails, the cache is cleared before throwing,
  ''' so the next read starts fresh.
  ''' </summary>
  Public ReadOnly Property ReportCriteriaControlFilterArgument As ReportCriteriaControlFilterArgument
    Get
      If mReportCriteriaControlFilterArgument Is Nothing Then
        mReportCriteriaControlFilterArgument = New ReportCriteriaControlFilterArgument(mSysArgs)
        mReportCriteriaControlFilterArgument.AddNew()
      End If
      With mReportCriteriaControlFilterArgument
        Dim value = mReportCriteriaControlFilterArgument.ID
        Dim currentId As Guid = CType(value, Guid)
        If currentId = ReportCriteriaControlFilterArgumentID Then
          Return mReportCriteriaControlFilterArgument
        End If
        If ReportCriteriaControlFilterArgumentID = Guid.Empty Then
          .AddNew()
          Return mReportCriteriaControlFilterArgument
        End If
        Dim result As IMethodResult
        result = .OpenRecord(ReportCriteriaControlFilterArgumentID)
        If result.Result <> IMethodResult.MethodResultStatus.Success Then
          mReportCriteriaControlFilterArgument = Nothing
          Throw New ApplicationException("Unable to open " + .ClassNameAsWords + " record. " + result.ErrorMessage)
        End If
      End With
      Return mReportCriteriaControlFilterArgument
    End Get
  End Property
  ''' <summary>
  ''' Delivery method ids are 1-based, while tab indexes start at 0. The first tab is id 1, and id 3
  ''' selects the tab at index 2. Values of 0 or below leave the current tab unchanged.
  ''' </summary>
  Public Property DeliveryMethodId As Integer
    Get
      Return Me.TabDeliveryMethod.SelectedTabPageIndex + 1
    End Get
    Set(value As Integer)
      If value > 0 Then
        Me.TabDeliveryMethod.SelectedTabPageIndex = value - 1
      End If
    End Set
  End Property
  Private mDeliveryMethod As DeliveryMethod
  ''' <summary>
  ''' Follows the same caching pattern as ReportCriteriaControlFilterArgument, keyed on
  ''' DeliveryMethodId. For example, a cached ID 4 with DeliveryMethodId 2 triggers OpenRecord(2).
  ''' </summary>
  Public ReadOnly Property DeliveryMethod As DeliveryMethod
    Get
      If mDeliveryMethod Is Nothing Then
        mDeliveryMethod = New DeliveryMethod(mSysArgs)
        mDeliveryMethod.AddNew()
      End If
      With mDeliveryMethod
        If CInt(.ID) = DeliveryMethodId Then
          Return mDeliveryMethod
        End If
        If DeliveryMethodId = 0 Then
          .AddNew()
          Return mDeliveryMethod
        End If
        Dim result As IMethodResult
        result = .OpenRecord(DeliveryMethodId)
        If result.Result <> IMethodResult.MethodResultStatus.Success Then
          mDeliveryMethod = Nothing
          Throw New ApplicationException("Unable to open DeliveryMethod record. " + result.ErrorMessage)
        End If
      End With
      Return mDeliveryMethod
    End Get
  End Property
  ''' <summary>
  ''' Returns an empty string when EditValue cannot be converted to String.
  ''' </summary>
  Public Property SubscriberColumnEmailAddress As String
    Get
      Try
        Return CmbSubscriberColumnEmailAddress.EditValue
      Catch ex As Exception
        Return String.Empty
      End Try
    End Get
    Set(value As String)
      CmbSubscriberColumnEmailAddress.EditValue = value
    End Set
  End Property

  ''' <summary>
  ''' The radio group's value is compared against CriteriaMethodIndex in DataTabPageControlsRefresh
  ''' and in GetUIDataForOutputSubscriptionBusinessObject.
  ''' </summary>
  Public Property DataFormatId As Integer
    Get
      Return RadioGroupDataMethod.EditValue
    End Get
    Set(value As Integer)
      RadioGroupDataMethod.EditValue = value
    End Set
  End Property

  ''' <summary>
  ''' Registers each control under a field name that matches an OutputSubscription property. This
  ''' runs in NewCommon before DataObject is assigned.
  ''' </summary>
  Private Sub DataBoundControlsInit()
    AddDataBoundControl(RadioGroupDataMethod, "DataFormatId")
    AddDataBoundControl(FileFormatControl1, "FilenameFormat")
    AddDataBoundControl(Me.rsDirLookUpDeliveryPath, "DeliveryPath")
    AddDataBoundControl(TxtEmailAddress, "EmailAddress")
    AddDataBoundControl(CmbSubscriberColumnEmailAddress, "SubscriberColumnEmailAddress")
    AddDataBoundControl(CmbReportCriteriaControlFilterArgumentID, "ReportCriteriaControlFilterArgumentID")
    AddDataBoundControl(CmbFTPAccessId, "FTPAccessId")
  End Sub

  Private mDataFormat As CriteriaMethod
  ''' <summary>
  ''' Follows the same caching pattern as ReportCriteriaControlFilterArgument, keyed on the radio
  ''' group's DataFormatId.
  ''' </summary>
  Public ReadOnly Property DataFormat As CriteriaMethod
    Get
      If mDataFormat Is Nothing Then
        mDataFormat = New CriteriaMethod(mSysArgs)
        mDataFormat.AddNew()
      End If
      With mDataFormat
        If CInt(.ID) = DataFormatId Then
          Return mDataFormat
        End If
        If DataFormatId = 0 Then
          .AddNew()
          Return mDataFormat
        End If
        Dim result As IMethodResult
        result = .OpenRecord(DataFormatId)
        If result.Result <> IMethodResult.MethodResultStatus.Success Then
          mDataFormat = Nothing
          Throw New ApplicationException("Unable to open " + .ClassNameAsWords + " record. " + result.ErrorMessage)
        End If
      End With
      Return mDataFormat
    End Get
  End Property
  ''' <summary>
  ''' Null or empty input is stored as "", so the control never holds Nothing from this setter.
  ''' </summary>
  Public Property DeliveryPath As String
    Get
      With rsDirLookUpDeliveryPath
        Return .EditValue
      End With
    End Get
    Set(value As String)
      With rsDirLookUpDeliveryPath
        If String.IsNullOrEmpty(value) Then
          .EditValue = ""
        Else
          .EditValue = value
        End If
      End With
    End Set
  End Property

  ''' <summary>
  ''' The getter returns "" when conversion fails, and the setter stores "" for null or empty input.
  ''' </summary>
  Public Property EmailAddress As String
    Get
      Try
        Return TxtEmailAddress.EditValue
      Catch ex As Exception
        Return ""
      End Try
    End Get
    Set(value As String)
      If String.IsNullOrEmpty(value) Then
        TxtEmailAddress.EditValue = ""
      Else
        TxtEmailAddress.EditValue = value
      End If
    End Set
  End Property

  Public Property DeliveryStatusId As Integer
    Get
      Return CmbDeliveryStatusId.EditValue
    End Get
    Set(value As Integer)
      CmbDeliveryStatusId.EditValue = value
    End Set
  End Property
  Private mDeliveryStatus As DeliveryStatus
  ''' <summary>
  ''' Follows the same caching pattern, keyed on the delivery status combo's value.
  ''' </summary>
  Public ReadOnly Property DeliveryStatus As DeliveryStatus
    Get
      If mDeliveryStatus Is Nothing Then
        mDeliveryStatus = New DeliveryStatus(mSysArgs)
        mDeliveryStatus.AddNew()
      End If
      With mDeliveryStatus
        If CInt(.ID) = DeliveryStatusId Then
          Return mDeliveryStatus
        End If
        If DeliveryStatusId = 0 Then
          .AddNew()
          Return mDeliveryStatus
        End If
        Dim result As IMethodResult
        result = .OpenRecord(DeliveryStatusId)
        If result.Result <> IMethodResult.MethodResultStatus.Success Then
          mDeliveryStatus = Nothing
          Throw New ApplicationException("Unable to open DeliveryStatus record. " + result.ErrorMessage)
        End If
      End With
      Return mDeliveryStatus
    End Get
  End Property
  Private mdteOutputSubscriptionDeletedDate As Date
  ''' <summary>
  ''' These values have no control of their own. SetOutputSubscriptionUIData stores them and
  ''' GetOutputSubscriptionUIData writes them back, so a save keeps the record's deleted date and
  ''' the concurrency stamp it was read with.
  ''' </summary>
  Public Property OutputSubscriptionDeletedDate As Date
    Get
      Return mdteOutputSubscriptionDeletedDate
    End Get
    Set(value As Date)
      mdteOutputSubscriptionDeletedDate = value
    End Set
  End Property

  Private mdteOutputSubscriptionCreatedDateTime As Date
  Public Property OutputSubscriptionCreatedDateTime As Date
    Get
      Return mdteOutputSubscriptionCreatedDateTime
    End Get
    Set(value As Date)
      mdteOutputSubscriptionCreatedDateTime = value
    End Set
  End Property
  Private mwOutputSubscriptionConcurTimeStamp() As Byte
  ''' <summary>
  ''' Updated after each successful output save, so a second save from the same form sends the newer
  ''' stamp.
  ''' </summary>
  Public Property OutputSubscriptionConcurTimeStamp As Byte()
    Get
      Return mwOutputSubscriptionConcurTimeStamp
    End Get
    Set(value As Byte())
      mwOutputSubscriptionConcurTimeStamp = value
    End Set
  End Property

  Private Sub TxtEmailAddress_EditValueChanged(sender As Object, e As EventArgs) Handles TxtEmailAddress.EditValueChanged
    Try
      DirtyChanged()
    Catch ex As Exception
      mSysArgs.ShowErr(Me, ex)
    End Try
  End Sub
  ''' <summary>
  ''' The result is not used; the call runs only to refresh the error markers after editing.
  ''' </summary>
  Private Sub TxtEmailAddress_Validated(sender As Object, e As EventArgs) Handles TxtEmailAddress.Validated
    Try
      UIHasErrors()
    Catch ex As Exception
      mSysArgs.ShowErr(Me, ex)
    End Try
  End Sub
  Private Sub CmbSubscriberColumnEmailAddress_EditValueChanged(sender As Object, e As EventArgs) Handles CmbSubscriberColumnEmailAddress.EditValueChanged
    Try
      DirtyChanged()
    Catch ex As Exception
      mSysArgs.ShowErr(Me, ex)
    End Try
  End Sub
  Private Sub CmbSubscriberColumnEmailAddress_Validated(sender As Object, e As EventArgs) Handles CmbSubscriberColumnEmailAddress.Validated
    Try
      UIHasErrors()
    Catch ex As Exception
      mSysArgs.ShowErr(Me, ex)
    End Try
  End Sub
  ''' <summary>
  ''' The delivery status combo is loaded using the record's created time, then reset to 0.
  ''' SetOutputSubscriptionUIData selects the stored status afterwards.
  ''' </summary>
  Public Sub LoadOutputSubscriptionListControls()
    FileFormatControl1.Init(mSysArgs)
    ControlLoadsModule.CmbDeliveryStatusIdLoad(mSysArgs, CmbDeliveryStatusId, Torvovia.Interfaces.Constants.addItemIndex.AddItemIndex, OutputSubscriptionCreatedDateTime)
    DeliveryStatusId = 0
  End Sub
  ''' <summary>
  ''' The edit control is checked first. ErrorsClear runs only once that check passes, so a failing
  ''' control check keeps its markers. After that the controls are copied into OutputSubscription
  ''' and its validation errors are shown.
  ''' </summary>
  Public Function OutputSubscriptionUIHasErrors() As IMethodResult
    Dim result As IMethodResult
    result = SubscriptionEditControl1.UIHasErrors
    If result.Result <> IMethodResult.MethodResultStatus.Success Then
      Return result
    End If
    ErrorsClear()

    If OutputSubscription Is Nothing Then
      Return New MethodResult(IMethodResult.MethodResultStatus.Failure, "OutputSubscription Object not set.")
    End If

    GetOutputSubscriptionUIData()
    Dim results As List(Of IValidateRecordResult)
    results = OutputSubscription.ValidateRecord
    AddErrorsToUI(results)
    If results.Count > 0 Then
      Return New MethodResult(results)
    End If
    Return New MethodResult(IMethodResult.MethodResultStatus.Success)
  End Function
  ''' <summary>
  ''' Unlike GetUIDataForOutputSubscriptionBusinessObject, this copies every field whatever the
  ''' delivery method or subscription type, and takes the delivery status from the combo. An FTP id
  ''' of 0 becomes -1.
  ''' </summary>
  Private Sub GetOutputSubscriptionUIData()
    With OutputSubscription
      .SubscriptionId = CInt(SubscriptionEditControl1.Id)
      .DataFormatId = DataFormatId
      .DeliveryMethodId = DeliveryMethodId
      .DeliveryFormatId = CInt(FileFormatControl1.FileTypeId)
      .FilenameFormat = FileFormatControl1.FileName
      .DeliveryPath = DeliveryPath
      .DeliveryStatusId = DeliveryStatusId
      .EmailAddress = EmailAddress
      .SubscriberQuery = SubscriptionDataDrivenControl1.SubscriberQuery
      .SubscriberFilterMatchData = SubscriptionDataDrivenControl1.SubscriberFilterMatchData
      .SubscriberColumnEmailAddress = SubscriberColumnEmailAddress
      .DeliveryStatusId = DeliveryStatusId
      .ReportCriteriaControlFilterArgumentID = ReportCriteriaControlFilterArgumentID
      .DeletedDate = OutputSubscriptionDeletedDate
      .ConcurTimeStamp = OutputSubscriptionConcurTimeStamp
      .FTPAccessId = If(FTPAccessId = 0, -1, FTPAccessId)
      .CustomCriteria = GenericReportCriteriaControl1.GetCriteriaXML
    End With
  End Sub
  ''' <summary>
  ''' SubscriberQueryControlsRefresh runs right after the query is set. That fills the email-column
  ''' lookup and the token list before the filter data and the email column value are assigned. The
  ''' criteria XML is loaded last, and then the data-format panels are shown or hidden.
  ''' </summary>
  Private Sub SetOutputSubscriptionUIData()
    With OutputSubscription
      Me.DataFormatId = .DataFormatId
      Me.DeliveryMethodId = .DeliveryMethodId
      Me.FileFormatControl1.FileTypeId = .DeliveryFormatId
      Me.FileFormatControl1.FileName = .FilenameFormat
      Me.DeliveryPath = .DeliveryPath
      SubscriptionDataDrivenControl1.SubscriberQuery = .SubscriberQuery
      SubscriberQueryControlsRefresh()
      SubscriptionDataDrivenControl1.SubscriberFilterMatchData = .SubscriberFilterMatchData
      SubscriberColumnEmailAddress = .SubscriberColumnEmailAddress
      ' A stored -1 goes into the combo unchanged; the reverse mapping from 0 to -1 happens only
      ' when saving.
      FTPAccessId = .FTPAccessId
      Me.EmailAddress = .EmailAddress
      Me.DeliveryStatusId = .DeliveryStatusId
      Me.ReportCriteriaControlFilterArgumentID = .ReportCriteriaControlFilterArgumentID
      Me.OutputSubscriptionDeletedDate = .DeletedDate
      Me.OutputSubscriptionCreatedDateTime = .CreatedDateTime
      Me.OutputSubscriptionConcurTimeStamp = .ConcurTimeStamp
    End With
    GenericReportCriteriaControl1.LoadCriteriaFromXML(OutputSubscription.CustomCriteria)
    DataTabPageControlsRefresh()
  End Sub
  ''' <summary>
  ''' An id of 0 or a NoRecord result gives a fresh output subscription, as for a subscription that
  ''' has none yet. Any other failure shows the error and returns False, leaving the controls
  ''' untouched. The created time is captured before the list controls load, because the delivery
  ''' status loader takes it.
  ''' </summary>
  Public Function OpenOutputSubscriptionRecordBySubscriptionId(subscriptionId As Integer) As Boolean
    With OutputSubscription
      Dim result As IMethodResult
      If subscriptionId = 0 Then
        .AddNew()
      Else
        result = .OpenRecordBySubscriptionId(subscriptionId)
        Select Case result.Result
          Case IMethodResult.MethodResultStatus.Success
          Case IMethodResult.MethodResultStatus.NoRecord
            .AddNew()
          Case Else
            mSysArgs.ShowErr(Me, result)
            Return False
        End Select

      End If
      Me.OutputSubscriptionCreatedDateTime = OutputSubscription.CreatedDateTime
    End With
    LoadOutputSubscriptionListControls()
    SetOutputSubscriptionUIData()
    ' Validation runs at once so that errors in the stored record are marked when the form opens.
    OutputSubscriptionUIHasErrors()
    XtraTabCtrl.SelectedTabPage = XtraTabPageFilterBy
    Return True
  End Function
  Private Function OutputSubscriptionUIIsValid() As IMethodResult
    If OutputSubscription Is Nothing Then
      Return New MethodResult(IMethodResult.MethodResultStatus.Failure, "Output Subscription not set.")
    End If
    Return OutputSubscriptionUIHasErrors()
  End Function
  ''' <summary>
  ''' Returns the cached record's ID converted to Integer; a new record gives 0.
  ''' </summary>
  Private ReadOnly Property OutputSubscriptionId As Integer
    Get
      If OutputSubscription Is Nothing Then
        Return 0
      End If
      Return OutputSubscription.ID
    End Get
  End Property
  ''' <summary>
  ''' When the file name is blank and the subscription has a name, that name becomes the default
  ''' file name. For example, a subscription named "Weekly" with no file name saves "Weekly".
  ''' </summary>
  Public Function OutputSubscriptionSaveRecord(subscriptionId As Integer) As Boolean
    OutputSubscription.SubscriptionId = subscriptionId
    If FileFormatControl1.FileName.Length = 0 And EditCtrl.SubscriptionName.Length > 0 Then
      FileFormatControl1.FileName = EditCtrl.SubscriptionName
    End If
    Dim result As IMethodResult
    result = OutputSubscriptionUIIsValid()
    If result.Result <> IMethodResult.MethodResultStatus.Success Then
      mSysArgs.ShowErr(Me, result)
      Return False
    End If
    With OutputSubscription
      ' An existing record is re-read from storage before the controls are copied in. HasChanges
      ' then compares against stored values, while the concurrency stamp still comes from the
      ' form.
      If OutputSubscriptionId = 0 Then
        .AddNew()
      Else
        result = .OpenRecordBySubscriptionId(subscriptionId)
        If result.Result <> IMethodResult.MethodResultStatus.Success Then
          mSysArgs.ShowErr(Me, result)
          Return False
        End If
      End If
      GetOutputSubscriptionUIData()
      ' Nothing is written when no field differs. DirtyReset still runs in that case.
      If .HasChanges Then
        result = .SaveRecord()
        Select Case result.Result
          Case IMethodResult.MethodResultStatus.NoRecord
            mSysArgs.ShowErr(Me, result)
            Return False
          Case IMethodResult.MethodResultStatus.Duplicate
            ' On OK the record is opened in another window. Either way this save returns False.
            Dim dlgResult As DialogResult = MessageBoxShow(result.ErrorMessage + vbCrLf + "Re-open this record now?",
                                                            Me.Text,
                                                            MessageBoxButtons.OKCancel,
                                                            MessageBoxIcon.Question)
            If dlgResult = DialogResult.OK Then
              Dim userCtrl As New OutputSubscriptionEdit(mSysArgs)
              userCtrl.OpenForm(OutputSubscriptionId)
              userCtrl.Text = "Re-opened: " + userCtrl.Text
              userCtrl = Nothing
            End If
            Return False
          Case IMethodResult.MethodResultStatus.Success
          Case Else
            mSysArgs.ShowErr(Me, result)
            Return False
        End Select
        ' After a successful save, SavingParentRecord is set; while it is set, the schedule grids
        ' skip their refreshes once they are editable.
        SavingParentRecord = True
        OutputSubscriptionConcurTimeStamp = .ConcurTimeStamp
      End If
      DirtyReset()
    End With
    Return True
  End Function
  ''' <summary>
  ''' With no RadProcessID the email-column lookup is emptied. Otherwise it is bound to a table of
  ''' the subscriber query's columns, built with typeof String and the flag True.
  ''' </summary>
  Private Sub LookUpEditEmailAddressSubscriberQueryColumnsLoad()
    With SubscriptionDataDrivenControl1
      If .RadProcessID = Guid.Empty Then
        CmbSubscriberColumnEmailAddress.Properties.DataSource = Nothing
        Exit Sub
      End If
      UIHelper.BindLookupEditToDataTable(.SubscriberQueryColumnsToDataTable(GetType(String), True),
                                         CmbSubscriberColumnEmailAddress.Properties)
    End With
  End Sub
  ''' <summary>
  ''' The file-name token list follows the same rule as the email-column lookup.
  ''' </summary>
  Private Sub FileNameReplacementTokenListRefresh()
    With SubscriptionDataDrivenControl1
      If .RadProcessID = Guid.Empty Then
        FileFormatControl1.SetTokenListDataSource(Nothing)
        Exit Sub
      End If
      Me.FileFormatControl1.SetTokenListDataSource(.SubscriberQueryColumnsToDataTable(GetType(String), True))
    End With
  End Sub
  Private Sub SubscriberQueryControlsRefresh()
    LookUpEditEmailAddressSubscriberQueryColumnsLoad()
    FileNameReplacementTokenListRefresh()
    ' The token list is shown only when a subscriber query exists.
    FileFormatControl1.ShowTokenList = SubscriptionDataDrivenControl1.SubscriberQuery.Length > 0
  End Sub
  ''' <summary>
  ''' Selecting another schedule process reloads the log grid for that process key.
  ''' </summary>
  Private Sub ScheduleProcessListControl1_RecordChanged(sender As Object, rowHandle As Integer, previousRowHandle As Integer, keyValue As Object) Handles ScheduleProcessListControl1.RecordChanged
    Try
      ScheduleLogListControlRefresh(CInt(keyValue))
    Catch ex As Exception
      mSysArgs.ShowErr(Me, ex)
    End Try
  End Sub
  ''' <summary>
  ''' The form closes once a run-now finishes.
  ''' </summary>
  Private Sub ScheduleProcessListControl1_RunNowCompleted() Handles ScheduleProcessListControl1.RunNowCompleted
    Me.Close()
  End Sub
  ''' <summary>
  ''' The grid's request is cancelled when CanIMoveOn says the form cannot move on, for example when
  ''' a needed save does not go through.
  ''' </summary>
  Private Sub ScheduleProcessListControl1_SaveIfDirty(ByRef Cancel As Boolean) Handles ScheduleProcessListControl1.SaveIfDirty
    Try
      Cancel = Not CanIMoveOn()
    Catch ex As Exception
      mSysArgs.ShowErr(Me, ex)
    End Try
  End Sub
  Private Sub GenericReportCriteriaControl1_DirtyChanged() Handles GenericReportCriteriaControl1.DirtyChanged
    Try
      DirtyChanged()
    Catch ex As Exception
      mSysArgs.ShowErr(Me, ex)
    End Try
  End Sub
  Private Sub SubscriptionEditControl1_DirtyHasChanged() Handles SubscriptionEditControl1.DirtyHasChanged
    DirtyChanged()
  End Sub
  ''' <summary>
  ''' A new RadProcess marks the form dirty, reloads the filter-argument combo, rebuilds the
  ''' criteria controls, passes the id to the data-driven control and refreshes which tabs are
  ''' visible.
  ''' </summary>
  Private Sub SubscriptionEditControl1_RadProcessIDChanged(radProcessID As Guid) Handles SubscriptionEditControl1.RadProcessIDChanged
    Try
      DirtyChanged()
      cmbReportCriteriaControlFilterArgumentIdLoadByReportCriteriaControlID()
      GenericReportCriteriaControlLoad()
      SubscriptionDataDrivenControl1.RadProcessID = radProcessID
      TabVisibleStatesRefresh()
    Catch ex As Exception
      mSysArgs.ShowErr(Me, ex)
    End Try
  End Sub
  ''' <summary>
  ''' With a null RadProcess the combo is left as it is. CustomCriteria processes are cast to
  ''' BaseReportCriteriaControl to get their control id, and every other type loads with Guid.Empty.
  ''' The selection is then reset to Guid.Empty.
  ''' </summary>
  Private Sub cmbReportCriteriaControlFilterArgumentIdLoadByReportCriteriaControlID()
    With SubscriptionEditControl1
      If .RadProcess Is Nothing Then
        Exit Sub
      End If
      Dim reportCriteriaControlId As Guid
      Select Case .RadProcess.SubscriptionTypeId
        Case Torvovia.Interfaces.Constants.SubscriptionTypeIndex.CustomCriteria
          reportCriteriaControlId = CType(.RadProcess, BaseReportCriteriaControl).ReportCriteriaControlID
        Case Else
          reportCriteriaControlId = Guid.Empty
      End Select
      ControlLoadsModule.CmbReportCriteriaControlFilterArgumentIdLoadByReportCriteriaControlID(mSysArgs, CmbReportCriteriaControlFilterArgumentID, reportCriteriaControlId, Torvovia.Interfaces.Constants.addItemIndex.AddItemIndex, SubscriptionEditControl1.CreatedDateTime)
      Me.ReportCriteriaControlFilterArgumentID = Guid.Empty
    End With
  End Sub
  ''' <summary>
  ''' The criteria panel is always reinitialised and cleared. Filter controls are loaded only for a
  ''' CustomCriteria RadProcess that has a ReportCriteriaControlID.
  ''' </summary>
  Private Sub GenericReportCriteriaControlLoad()
    With GenericReportCriteriaControl1
      .Init(mSysArgs)
      .ControlsClear()
      If SubscriptionEditControl1.ReportCriteriaControlID = Guid.Empty Then Exit Sub
      If SubscriptionEditControl1.RadProcess Is Nothing Then Exit Sub
      Select Case SubscriptionEditControl1.RadProcess.SubscriptionTypeId
        Case Torvovia.Interfaces.Constants.SubscriptionTypeIndex.CustomCriteria
          .LoadFilterControls(SubscriptionEditControl1.RadProcess.GetCriteriaArguments)
      End Select
    End With
  End Sub

  ''' <summary>
  ''' The schedule process grid is loaded only when its tab is opened, not when the form opens.
  ''' </summary>
  Private Sub XtraTabCtrl_SelectedPageChanged(sender As Object, e As DevExpress.XtraTab.TabPageChangedEventArgs) Handles XtraTabCtrl.SelectedPageChanged
    Try
      If XtraTabCtrl.SelectedTabPage.Name = XtraTabPageProcesses.Name Then
        TabPageScheduleProcessRefresh()
      End If
    Catch ex As Exception
      mSysArgs.ShowErr(Me.Name + "." + System.Reflection.MethodBase.GetCurrentMethod().Name, ex)
    End Try
  End Sub
  ''' <summary>
  ''' Changing the data method marks the form dirty and swaps the custom-criteria panel and the
  ''' filter-argument combo.
  ''' </summary>
  Private Sub RadioGroupDataMethod_SelectedIndexChanged(sender As Object, e As EventArgs) Handles RadioGroupDataMethod.SelectedIndexChanged
    Try
      DirtyChanged()
      DataTabPageControlsRefresh()
    Catch ex As Exception
      mSysArgs.ShowErr(Me.Name + "." + System.Reflection.MethodBase.GetCurrentMethod().Name, ex)
    End Try
  End Sub
  Private Sub RadioGroupDeliveryMethodId_SelectedIndexChanged(sender As Object, e As EventArgs)
    Try
      DirtyChanged()
    Catch ex As Exception
      mSysArgs.ShowErr(Me, ex)
    End Try
  End Sub
  ''' <summary>
  ''' CustomCriteria shows the custom-criteria panel and hides the combo. Any other value, including
  ''' 0, shows the combo instead; for example, ReportCriteriaControl makes the combo visible.
  ''' </summary>
  Private Sub DataTabPageControlsRefresh()
    Dim showRadProcess As Boolean
    Dim showReportCriteriaControl As Boolean
    Select Case CType(DataFormatId, CriteriaMethod.CriteriaMethodIndex)
      Case CriteriaMethod.CriteriaMethodIndex.CustomCriteria
        showRadProcess = True
      Case Else
        showReportCriteriaControl = True
    End Select
    PanelControlDataCustomCriteria.Visible = showRadProcess
    CmbReportCriteriaControlFilterArgumentID.Visible = showReportCriteriaControl
  End Sub
  ''' <summary>
  ''' Makes sure the grid's one-time setup runs only once for this form.
  ''' </summary>
  Dim mScheduleProcessListControlInitialized As Boolean
  Private Sub TabPageScheduleProcessRefresh()
    With ScheduleProcessListControl1
      ' GridEditable becomes True during setup. So after the first setup, refreshes are skipped
      ' while SavingParentRecord is set.
      If .GridEditable And SavingParentRecord Then Exit Sub
      If Not mScheduleProcessListControlInitialized Then
        .MiniVersion = True
        .GridEditAddMethod = BaseListControl.GridEditAddMethodIndex.OpenEditForm
        .GridEditable = True
        .ShowDeletedDateControls = True
        .Init(mSysArgs)
        .ParentKeyColumnName = NameOf(ScheduleLog.FieldNames.ScheduleProcessId)
        mScheduleProcessListControlInitialized = True
      End If
      ' A new, unsaved subscription has id 0 and is passed to the grid as -1. A changed id is
      ' assigned, which reloads the grid, and an unchanged id just refreshes its data.
      If Id.Equals(0) Then
        .SubscriptionId = -1
      ElseIf Not .SubscriptionId.Equals(Id) Then
        .SubscriptionId = CInt(Id)
      Else
        .RefreshData()
      End If
    End With
    ' If no row is selected, CInt(Nothing) gives 0, which the log refresh turns into -1.
    ScheduleLogListControlRefresh(CInt(ScheduleProcessListControl1.SelectedKeyValue))
  End Sub
  Private Sub ScheduleProcessListControl1_CellValueChanged(sender As Object, e As DevExpress.XtraGrid.Views.Base.CellValueChangedEventArgs) Handles ScheduleProcessListControl1.CellValueChanged
    DirtyChanged()
  End Sub
  ''' <summary>
  ''' Before a process row is edited, a dirty or new subscription is saved. If the save succeeds,
  ''' e.Handled stays False so the grid goes on. If it fails, e.Handled is True and the edit stops.
  ''' A clean, existing record leaves e unchanged.
  ''' </summary>
  Private Sub ScheduleLogControl1_EditRecord(sender As Object, e As EditRecordArguments) Handles ScheduleProcessListControl1.EditRecord
    If IsDirty Or SubscriptionEditControl1.BusinessObject.IsNew Then
      If Me.SaveRecord() Then
        e.Handled = False
        Exit Sub
      End If
      e.Handled = True
    End If
  End Sub
  Dim mScheduleLogListControlInitialized As Boolean
  ''' <summary>
  ''' Same pattern as the process grid: one-time setup, 0 sent as -1, a changed id assigned, an
  ''' unchanged id refreshed. Here Init runs before MiniVersion is set.
  ''' </summary>
  Private Sub ScheduleLogListControlRefresh(scheduleProcessId As Integer)
    With ScheduleLogListControl1
      If .GridEditable And SavingParentRecord Then Exit Sub
      If Not mScheduleLogListControlInitialized Then
        .Init(mSysArgs)
        .MiniVersion = True
        .ParentKeyColumnName = NameOf(ScheduleLog.FieldNames.ScheduleProcessId)
        mScheduleLogListControlInitialized = True
      End If
      If scheduleProcessId = 0 Then
        .ScheduleProcessId = -1
      ElseIf .ScheduleProcessId <> scheduleProcessId Then
        .ScheduleProcessId = scheduleProcessId
      Else
        .RefreshData()
      End If
    End With
  End Sub

  Private Sub SubscriptionDataDrivenControl1_DirtyHasChanged() Handles SubscriptionDataDrivenControl1.DirtyHasChanged
    Try
      ' The IsLoading check stops values filled in by code from marking the form dirty.
      If IsLoading Then Exit Sub
      DirtyChanged()
    Catch ex As Exception
      mSysArgs.ShowErr(Me, ex)
    End Try
  End Sub

  ''' <summary>
  ''' A new query also rebuilds the email-column lookup and the file-name tokens from the query's
  ''' columns.
  ''' </summary>
  Private Sub SubscriptionDataDrivenControl1_QueryChanged() Handles SubscriptionDataDrivenControl1.QueryChanged
    Try
      If IsLoading Then Exit Sub
      DirtyChanged()
      SubscriberQueryControlsRefresh()
    Catch ex As Exception
      mSysArgs.ShowErr(Me, ex)
    End Try
  End Sub

  Private Sub FileFormatControl1_DirtyHasChanged() Handles FileFormatControl1.DirtyHasChanged
    Try
      If IsLoading Then Exit Sub
      DirtyChanged()
    Catch ex As Exception
      mSysArgs.ShowErr(Me, ex)
    End Try
  End Sub
  ''' <summary>
  ''' There is no IsLoading check here. So the FTPAccessId reset in ListControlsLoad marks the form
  ''' dirty, and the DirtyReset at the end of OpenForm clears that again.
  ''' </summary>
  Private Sub CmbFTPAccessId_EditValueChanged(sender As Object, e As EventArgs) Handles CmbFTPAccessId.EditValueChanged
    DirtyChanged()
  End Sub
End Class
