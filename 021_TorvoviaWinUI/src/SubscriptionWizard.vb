' Runs a multi-page wizard that builds a new subscription. The subscription names a report or
' internal process, its schedule is held by ScheduleProcessEditControl1, and report and
' data-driven types also get an OutputSubscription that describes data format, delivery method and
' file name. The constructor creates the blank business objects and maps field names to controls,
' and OpenForm fills the lists, proposes a free name and shows the form. The NextClick handler
' chooses each next page from the user's answers and stores the page it came from in the new
' page's Tag, which PrevClick follows back. UIHasErrors copies the controls into the business
' objects and paints validation errors, and Finish runs SaveRecord, which validates and then saves
' the subscription, the schedule and the output subscription in that order.
Imports DevExpress.XtraEditors
Imports System.Windows.Forms
Imports Torvovia.Interfaces.Constants
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports DevExpress.XtraWizard

Public Class SubscriptionWizard
    Inherits BaseForms.BaseForm

    ''' <summary>
    ''' The order matters here. The business objects must be put in new-record state before any page
    ''' reads them, and the schedule control is set up with wizard validation. The field map must be
    ''' filled before the first UIHasErrors call can place errors. The wizard buttons are found
    ''' last, so later name edits can switch Next on and off.
    ''' </summary>
    Public Sub New(ByVal sysArgs As ISystemArguments)
        ' This call is required by the designer.
        InitializeComponent()
        mSysArgs = sysArgs
        objObjectEvents = sysArgs.ObjectEvents
        ' This first read of Subscription and OutputSubscription creates them through their lazy
        ' getters; the OutputSubscription getter also turns on ValidateForWizard.
        Subscription.AddNew()
        OutputSubscription.AddNew()
        With ScheduleProcessEditControl1
            .Init(mSysArgs)
            ' Opens record 0 on the embedded schedule editor; SaveScheduleProcessRecord later
            ' gives it the saved subscription's id.
            .OpenRecord(0)
            .BusinessObject.ValidateForWizard = True
        End With
        DataBoundControlsInit()
        FinishButtonInit()
    End Sub

#Region " Wizard Error Provider "

    ''' <summary>
    ''' Keys are field names as reported in each validation result's FieldName. AddErrorItemToUI
    ''' looks the control up by that key, so an error whose field has no key here appears only in
    ''' the message text. Collection.Add throws on a duplicate key.
    ''' </summary>
    Private Sub DataBoundControlsInit()
        AddDataBoundControl(TxtSubscriptionName, "SubscriptionName")
        AddDataBoundControl(MEdtInformation, "Information")
        AddDataBoundControl(RadioGroupDataMethod, "DataFormatId")
        AddDataBoundControl(RadioGroupDeliveryMethodId, "DeliveryMethodId")
        AddDataBoundControl(FileFormatControl1, "FilenameFormat")
        AddDataBoundControl(rsDirLookUpDeliveryPath, "DeliveryPath")
        AddDataBoundControl(TxtEmailAddress, "EmailAddress")
        AddDataBoundControl(CmbSubscriberColumnEmailAddress, "SubscriberColumnEmailAddress")
        AddDataBoundControl(CmbReportCriteriaControlFilterArgumentID, "ReportCriteriaControlFilterArgumentID")
        AddDataBoundControl(CmbFTPAccessId, "FTPAccessId")
    End Sub

#End Region

#Region " Rad Process "

    ''' <summary>
    ''' Returns Guid.Empty when nothing is selected, because Nothing converts to Guid.Empty in VB,
    ''' and also when the selected value cannot be cast to Guid, through the Catch.
    ''' </summary>
    Public Property ReportCriteriaGUID() As Guid
        Get
            Try
                Dim v As Object = ListBoxControlReports.SelectedValue()
                Return If(v Is Nothing, Nothing, CType(v, Guid))
            Catch ex As Exception
                Return Guid.Empty
            End Try
        End Get
        Set(value As Guid)
            ListBoxControlReports.SelectedValue() = value
        End Set
    End Property

    ''' <summary>
    ''' Same rules as ReportCriteriaGUID, but for the internal-process list.
    ''' </summary>
    Public Property InternalProcessGUID() As Guid
        Get
            Try
                Dim v As Object = ListBoxControlInternalProcess.SelectedValue()
                Return If(v Is Nothing, Nothing, CType(v, Guid))
            Catch ex As Exception
                Return Guid.Empty
            End Try
        End Get
        Set(value As Guid)
            ListBoxControlInternalProcess.SelectedValue() = value
        End Set
    End Property

    ''' <summary>
    ''' Picks one of two list boxes by SubscriptionTypeId: InternalProcess uses
    ''' ListBoxControlInternalProcess, and Report, DataDriven and any other type use
    ''' ListBoxControlReports. Changing the subscription type therefore changes what this returns,
    ''' even though neither list's selection changes.
    ''' </summary>
    Public Property RadProcessID() As Guid
        Get
            Select Case SubscriptionTypeId()
                Case SubscriptionTypeIndex.InternalProcess
                    Return InternalProcessGUID()
                Case Else
                    Return ReportCriteriaGUID()
            End Select
        End Get
        Set(value As Guid)
            Select Case SubscriptionTypeId()
                Case SubscriptionTypeIndex.InternalProcess
                    InternalProcessGUID() = value
                Case Else
                    ReportCriteriaGUID() = value
            End Select
        End Set
    End Property

    ''' <summary>
    ''' Cache behind RadProcess; it is replaced whenever the selected process id differs from the
    ''' cached object's id.
    ''' </summary>
    Private _RadProcess As IRadProcessObject

    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public ReadOnly Property RadProcess() As IRadProcessObject
        Get
            ' Fetches and initialises only on first use or when RadProcessID has moved on. For
            ' example, selecting report A and then report B makes the next read fetch B, while
            ' reading twice with B selected returns the same object. A Nothing result is cached as
            ' Nothing, so the next read fetches again.
            If _RadProcess Is Nothing Then
                _RadProcess = RenreLorSchedule.GetRadProcess(RadProcessID)
                If _RadProcess IsNot Nothing Then
                    _RadProcess.Init(mSysArgs)
                End If
            Else
                If Not _RadProcess.RadProcessID.Equals(RadProcessID) Then
                    _RadProcess = RenreLorSchedule.GetRadProcess(RadProcessID)
                    If _RadProcess IsNot Nothing Then
                        _RadProcess.Init(mSysArgs)
                    End If
                End If
            End If
            Return _RadProcess
        End Get
    End Property

    Private Sub cmbReportCriteriaControlFilterArgumentIdLoadByReportCriteriaControlID()
        ' Fills the filter-argument combo for the selected report, using the server date and
        ' inserting an empty record at index one. It then clears the selection so no argument of
        ' the previous report stays chosen.
        ControlLoadsModule.CmbReportCriteriaControlFilterArgumentIdLoadByReportCriteriaControlID(mSysArgs, CmbReportCriteriaControlFilterArgumentID, ReportCriteriaGUID, addItemIndex.AddNullRecordToListAtIndexOne, mSysArgs.GetServerDate())
        ReportCriteriaControlFilterArgumentID = EmptyGuidValue
    End Sub


#End Region

#Region "Strongly Typed Properties"

    ''' <summary>
    ''' Nothing converts to Guid.Empty. A non-Guid EditValue makes CType throw here, since this
    ''' getter has no Try.
    ''' </summary>
    Public Property ReportCriteriaControlFilterArgumentID() As Guid
        Get
            Dim v As Object = CmbReportCriteriaControlFilterArgumentID.EditValue
            Return If(v Is Nothing, Nothing, CType(v, Guid))
        End Get
        Set(value As Guid)
            CmbReportCriteriaControlFilterArgumentID.EditValue = value
        End Set
    End Property

    Public Property DeliveryMethodId() As DeliveryMethodIndex
        Get
            ' EditValue is cast straight to the enum, so the radio items' values must be the
            ' enum's numbers; the same holds for DataFormatId and SubscriptionTypeId.
            Return CType(RadioGroupDeliveryMethodId.EditValue, DeliveryMethodIndex)
        End Get
        Set(value As DeliveryMethodIndex)
            RadioGroupDeliveryMethodId.EditValue = value
        End Set
    End Property

    Public Property DataFormatId() As OutputSubscriptionDataFormatIndex
        Get
            Return CType(RadioGroupDataMethod.EditValue, OutputSubscriptionDataFormatIndex)
        End Get
        Set(value As OutputSubscriptionDataFormatIndex)
            RadioGroupDataMethod.EditValue = value
        End Set
    End Property

    Public Property SummaryDetails() As String
        Get
            ' CStr turns a Nothing EditValue into an empty string.
            Return CStr(MemoEditSummaryDetails.EditValue)
        End Get
        Set(ByVal Value As String)
            MemoEditSummaryDetails.EditValue = Value
        End Set
    End Property

#End Region

#Region " Open "

    ''' <summary>
    ''' The lists are bound before the name is proposed and before the form appears. Show is
    ''' non-modal, so the caller carries on while the wizard stays open.
    ''' </summary>
    Public Sub OpenForm()
        ListControlsLoad()
        SubscriptionName = GetNextUniqueSubscriptionName()
        Show()
    End Sub

#End Region

#Region " Dirty "

    Public Event DirtyHasChanged()
    Private mbIsDirty As Boolean

    ''' <summary>
    ''' The setter changes the flag without raising DirtyHasChanged; only DirtyChanged raises it.
    ''' </summary>
    Public Property IsDirty() As Boolean
        Get
            Return mbIsDirty
        End Get
        Set(ByVal value As Boolean)
            mbIsDirty = value
        End Set
    End Property

    Public Sub DirtyReset()
        mbIsDirty = False
    End Sub

    ''' <summary>
    ''' Raises DirtyHasChanged on every call, even when the form was already dirty; only setting the
    ''' flag depends on its old value.
    ''' </summary>
    Friend Sub DirtyChanged()
        If Not mbIsDirty Then
            mbIsDirty = True
        End If
        RaiseEvent DirtyHasChanged()

    End Sub

#End Region

#Region " Can I Move On? "
    ''' <summary>
    ''' Asks only when the form is dirty. Yes saves and returns True on success; if SaveRecord
    ''' fails, the Select ends without a Return, so the function returns its default False and the
    ''' caller stays put. No returns True without saving, and Cancel returns False.
    ''' </summary>
    Public Overridable Function CanIMoveOn() As Boolean
        If mbIsDirty Then
            Select Case MessageBoxShow("Do you want to save changes?", _
                       "Save Changes?", _
                       MessageBoxButtons.YesNoCancel, _
                       MessageBoxIcon.Question)
                Case DialogResult.Yes
                    If SaveRecord() Then
                        Return True
                    End If
                Case DialogResult.No
                    Return True
                Case DialogResult.Cancel
                    Return False
            End Select
        Else
            Return True
        End If
    End Function
#End Region

#Region " Subscription Name "

    ''' <summary>
    ''' Tries Subscription1 through Subscription99 and returns the first name that does not open
    ''' successfully. For example, if Subscription1 and Subscription2 exist, two lookups succeed and
    ''' Subscription3 is returned. Any non-success result counts as free, not only not-found. When
    ''' all 99 names open, it returns an empty string, which the opening page's Next check rejects
    ''' until the user types a name.
    ''' </summary>
    Private Function GetNextUniqueSubscriptionName() As String
        Dim nextSubscriptionName As String
        Dim s As New Subscription(mSysArgs)
        Dim i As Integer = 1
        Do
            nextSubscriptionName = "Subscription" & i
            If s.OpenRecordBySubscriptionName(nextSubscriptionName).Result <> IMethodResult.MethodResultStatus.Success Then
                Return nextSubscriptionName
            End If
            i += 1
        Loop While i <= 99
        s = Nothing
        Return ""
    End Function

    Private Sub ListControlsLoad()
        ' The FTP accounts offered are limited to active, undeleted entries with one fixed
        ' direction. The same direction is also passed as a default property value and as the edit
        ' format of the FtpAccess object the combo is built on.
        Dim ftpAccessFilterArguments As New FtpAccess.FilterArguments
        ftpAccessFilterArguments.Active("=") = True
        ftpAccessFilterArguments.DeletedDate("=") = EmptyDateValue
        ftpAccessFilterArguments.FtpAccessDirectionId("=") = FtpAccessDirection.FtpAccessDirectionIndex.TorvoviaCustomerCare
        With CmbFTPAccessId
            .Init(New FtpAccess(mSysArgs) With {.EditUIFormat = FtpAccessDirection.FtpAccessDirectionIndex.TorvoviaCustomerCare}, ftpAccessFilterArguments)
            .AddDefaultPropertyValue("FtpAccessDirectionId", CInt(FtpAccessDirection.FtpAccessDirectionIndex.TorvoviaCustomerCare))
        End With
        ' 0 means no account chosen; GetUIDataForOutputSubscriptionBusinessObject stores 0 as -1
        ' on the business object.
        FTPAccessId = 0

        ' The process lists must be bound before any selection by value, such as in
        ' PreSelectReport, can find a row.
        ListBoxControlReportsLoad()
        ListBoxControlInternalProcessLoad()
        SubscriptionDataDrivenControl1.Init(mSysArgs)
        FileFormatControl1.Init(mSysArgs)
    End Sub

    Private Sub ListBoxControlReportsLoad()
        ' Both lists come from the same call, filtered by subscription type, so reports and
        ' internal processes sit in separate boxes. DataDriven subscriptions pick from this report
        ' list, as RadProcessID shows.
        UIHelper.ListBoxControlBindDataTable(ListBoxControlReports, RenreLorSchedule.GetRadProcessObjectsAsDataTable(String.Empty, SubscriptionTypeIndex.Report), String.Empty)
    End Sub

    Private Sub ListBoxControlInternalProcessLoad()
        UIHelper.ListBoxControlBindDataTable(ListBoxControlInternalProcess, RenreLorSchedule.GetRadProcessObjectsAsDataTable(String.Empty, SubscriptionTypeIndex.InternalProcess), String.Empty)
    End Sub

    ''' <summary>
    ''' Rebuilds the criteria controls for the selected report. The control is reset first, so it is
    ''' left empty when no report is chosen or the type is InternalProcess. For Report and
    ''' DataDriven, the process must supply a criteria arguments object, and that object must
    ''' produce at least one filter control. Either failure throws an ApplicationException to the
    ''' caller.
    ''' </summary>
    Private Sub GenericReportCriteriaControlLoad()
        With GenericReportCriteriaControl1
            .Init(mSysArgs)
            .ControlsClear()
            If ReportCriteriaGUID = Guid.Empty Then Exit Sub
            Select Case SubscriptionTypeId
                Case SubscriptionTypeIndex.DataDriven, SubscriptionTypeIndex.Report
                    .Init(mSysArgs)
                    Dim welteLix As IWelteLix = RadProcess.GetCriteriaArguments()
                    If welteLix Is Nothing Then
                        Throw New ApplicationException("Unable to get criteria arguments for " & RadProcess.RadProcessName & ". " &
                            vbCrLf & "Function Override for GetCriteriaArguments may be missing on report's criteria control.")
                    End If
                    GenericReportCriteriaControl1.LoadFilterControls(welteLix)
                    If GenericReportCriteriaControl1.GenericUIDataList.Count = 0 Then
                        Throw New ApplicationException("No <RadListFilter> property attributes found on " & welteLix.GetType.Name)
                    End If
                Case Else
            End Select
        End With
    End Sub

    ''' <summary>
    ''' Closing the embedded schedule editor is attempted on every close. An exception there is
    ''' shown, but the form still closes, because e.Cancel is not set.
    ''' </summary>
    Private Sub SubscriptionWizard_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Try
            ScheduleProcessEditControl1.Close()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub WizardControl1_CancelClick(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles WizardControl1.CancelClick
        Try
            Close()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    ''' <summary>
    ''' The report id last loaded into the criteria, filter-argument and data-driven controls. It
    ''' starts at Guid.Empty, so the first real selection always triggers a load.
    ''' </summary>
    Private lastReportCriteriaGUID As Guid = Guid.Empty

    ''' <summary>
    ''' Skips all reloading when the report is unchanged, so going Back and Next again does not wipe
    ''' criteria already entered. On a change it rebuilds the generic criteria, reloads and clears
    ''' the pre-saved filter combo, and points the data-driven control at the new report.
    ''' </summary>
    Private Sub RefreshReportListControlsAndDataDrivenControlsIfReportHasChanged()
        If lastReportCriteriaGUID = ReportCriteriaGUID Then Exit Sub
        lastReportCriteriaGUID = ReportCriteriaGUID
        GenericReportCriteriaControlLoad()
        cmbReportCriteriaControlFilterArgumentIdLoadByReportCriteriaControlID()
        SubscriptionDataDrivenControl1.RadProcessID = ReportCriteriaGUID
    End Sub

    ''' <summary>
    ''' Runs when leaving the process-type page, so the data-driven email panel and the filename
    ''' token list show only for DataDriven subscriptions.
    ''' </summary>
    Private Sub DataDrivenControlStatesRefresh()
        Dim isDataDriven As Boolean = SubscriptionTypeId() = SubscriptionTypeIndex.DataDriven
        PanelControlViaEmailDataDriven.Visible = isDataDriven
        FileFormatControl1.ShowTokenList = isDataDriven
    End Sub

    ''' <summary>
    ''' Offers the subscriber query's String columns as the source of per-subscriber email
    ''' addresses; with no process set on the data-driven control, the lookup is emptied.
    ''' </summary>
    Private Sub LookUpEditEmailAddressSubscriberQueryColumnsLoad()
        With SubscriptionDataDrivenControl1
            If .RadProcessID <> Guid.Empty Then
                UIHelper.BindLookupEditToDataTable(.SubscriberQueryColumnsToDataTable(GetType(String), True), CmbSubscriberColumnEmailAddress.Properties)
            Else
                CmbSubscriberColumnEmailAddress.Properties.DataSource = Nothing
            End If
        End With
    End Sub

    ''' <summary>
    ''' Same String-column list, used as filename replacement tokens; it is cleared when no process
    ''' is set.
    ''' </summary>
    Private Sub FileNameReplacementTokenListRefresh()
        With SubscriptionDataDrivenControl1
            If .RadProcessID <> Guid.Empty Then
                FileFormatControl1.SetTokenListDataSource(.SubscriberQueryColumnsToDataTable(GetType(String), True))
            Else
                FileFormatControl1.SetTokenListDataSource(Nothing)
            End If
        End With
    End Sub

    Private Sub SubscriberQueryControlsRefresh()
        LookUpEditEmailAddressSubscriberQueryColumnsLoad()
        FileNameReplacementTokenListRefresh()
    End Sub

    ''' <summary>
    ''' Any change to the subscriber query refreshes both column-based lists, so neither keeps
    ''' offering columns from an older query.
    ''' </summary>
    Private Sub SubscriptionDataDrivenControl1_QueryChanged() Handles SubscriptionDataDrivenControl1.QueryChanged
        Try
            SubscriberQueryControlsRefresh()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    ''' <summary>
    ''' The validation pass behind every Validated handler, every page change and every save. It
    ''' clears old errors, copies the UI into both business objects and validates the Subscription.
    ''' For every type except InternalProcess, it also adds the OutputSubscription and schedule
    ''' errors, and the schedule errors are also shown on the schedule control itself. All errors
    ''' are then painted on mapped controls, and an exception is shown and returned inside the
    ''' result rather than thrown.
    ''' </summary>
    Public Overridable Function UIHasErrors() As IMethodResult
        Try
            ErrorsClear()
            'Get UI Data
            GetUIDataForSubscriptionBusinessObject()
            GetUIDataForOutputSubscriptionBusinessObject()
            Dim errors As List(Of IValidateRecordResult) = Subscription.ValidateRecord()
            Select Case SubscriptionTypeId()
                Case SubscriptionTypeIndex.InternalProcess

                Case Else
                    Dim outputSubscriptionErrors As List(Of IValidateRecordResult) = OutputSubscription.ValidateRecord()
                    ValidateRecordResult.AppendErrors(errors, outputSubscriptionErrors)
                    Dim scheduleProcessErrors As List(Of IValidateRecordResult) = ScheduleProcessEditControl1.BusinessObject.ValidateRecord()
                    ScheduleProcessEditControl1.AddErrorsToUI(scheduleProcessErrors)
                    ValidateRecordResult.AppendErrors(errors, scheduleProcessErrors)
            End Select
            AddErrorsToUI(errors)
            ' A non-empty list becomes an error result; only an empty list gives Success, which is
            ' what enables Finish in ArrivedAtLastPage.
            If errors.Count > 0 Then
                Return New MethodResult(errors)
            Else
                Return New MethodResult(IMethodResult.MethodResultStatus.Success)
            End If
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
            Return New MethodResult() With {.Exception = ex}
        End Try
    End Function


    ''' <summary>
    ''' Validity is decided entirely by UIHasErrors, so the last page and the save apply the same
    ''' rules.
    ''' </summary>
    Private Function RecordIsValid() As IMethodResult
        Return UIHasErrors()
    End Function

    ''' <summary>
    ''' The Subscription must be saved first, because the schedule and output records take
    ''' SubscriptionId from it. Any step that returns False stops the steps after it and leaves the
    ''' dirty flag set, so CanIMoveOn will still prompt.
    ''' </summary>
    Private Function SaveRecord() As Boolean
        Dim methodResult As IMethodResult = RecordIsValid()
        If methodResult.Result <> IMethodResult.MethodResultStatus.Success Then
            mSysArgs.ShowErr(Me, methodResult)
            Return False
        End If
        If Not SaveSubscriptionRecord() Then
            Return False
        End If
        If Not SaveScheduleProcessRecord() Then
            Return False
        End If
        ' Internal-process subscriptions have no output record, so only the subscription and the
        ' schedule are saved.
        Select Case SubscriptionTypeId()
            Case SubscriptionTypeIndex.InternalProcess

            Case Else
                If Not SaveOutputSubscriptionRecord() Then
                    Return False
                End If
        End Select
        ' The form is marked clean only after every required save succeeded.
        DirtyReset()
        Return True
    End Function

#End Region

#Region "rsLookupControl support"
    ''' <summary>
    ''' Maps field names to controls; it is filled once by DataBoundControlsInit.
    ''' </summary>
    Protected mDataBoundControls As Collection = New Collection()

    Protected Property DataBoundControls As Collection
        Get
            Return mDataBoundControls
        End Get
        Set(value As Collection)
            mDataBoundControls = value
        End Set
    End Property


    Public Overridable Sub AddDataBoundControl(ByVal ctrl As System.Windows.Forms.Control, ByVal fieldName As String)
        DataBoundControls.Add(ctrl, fieldName)
    End Sub

    ''' <summary>
    ''' Returns Nothing for a field with no mapped control, so that field's error is not shown on
    ''' any control.
    ''' </summary>
    Protected Overridable Function GetBoundControl(ByVal fieldName As String) As System.Windows.Forms.Control
        If DataBoundControls.Contains(fieldName) Then
            Return CType(DataBoundControls(fieldName), System.Windows.Forms.Control)
        Else
            Return Nothing
        End If
    End Function

    'Populates the rsLookupControls collection
    Protected rsLookupControls As New List(Of rsLookupControl)
    ''' <summary>
    ''' Set on first use, so the control tree is scanned once; controls added later are not picked
    ''' up.
    ''' </summary>
    Protected rsLookupControlListInitialised As Boolean
    Protected Sub rsLookupControlListInit()
        If rsLookupControlListInitialised Then Exit Sub
        rsLookupControlListInitialised = True
        rsLookUpControlsAdd(Me.Controls)
    End Sub
    ''' <summary>
    ''' Walks the control tree depth-first and collects controls whose runtime type name is exactly
    ''' rsLookupControl. A matched control's children are not searched, while every other control
    ''' with children is searched recursively. A subclass with a different type name is treated as
    ''' an ordinary container.
    ''' </summary>
    Protected Overridable Sub rsLookUpControlsAdd(ByRef ctrls As System.Windows.Forms.Control.ControlCollection)
        For Each ctrl As Control In ctrls
            Select Case ctrl.GetType.Name
                Case "rsLookupControl"
                    rsLookupControls.Add(CType(ctrl, rsLookupControl))
                Case Else
                    If ctrl.Controls.Count > 0 Then
                        rsLookUpControlsAdd(ctrl.Controls)
                    End If
            End Select
        Next
    End Sub

    ''' <summary>
    ''' Clears both places errors can appear: ErrProvider1, and each rsLookupControl's own display,
    ''' where AddErrorItemToUI puts errors for that kind of control.
    ''' </summary>
    Public Overridable Sub ErrorsClear()
        'Clear rsLookUpControls
        ErrProvider1.Clear()
        rsLookupControlListInit()
        For Each rsLookupControl As rsLookupControl In rsLookupControls
            rsLookupControl.ClearError()
        Next
    End Sub

    ''' <summary>
    ''' The overload UIHasErrors calls. Each result is cast to ValidateRecordResult, placed on its
    ''' mapped control and appended to the returned text one message per line; for example, errors A
    ''' and B give A, CRLF, B, CRLF.
    ''' </summary>
    Public Overridable Function AddErrorsToUI(ByVal errors As List(Of IValidateRecordResult)) As String
        Dim errorMessages As New System.Text.StringBuilder
        If errors.Count > 0 Then
            For Each result As ValidateRecordResult In errors
                AddErrorItemToUI(result.FieldName, result.ErrorMessage)
                errorMessages.Append(result.ErrorMessage)
                errorMessages.Append(vbCrLf)
            Next
        End If
        Return errorMessages.ToString
    End Function

    ''' <summary>
    ''' An rsLookupControl shows its own error, and every other mapped control gets an icon from
    ''' ErrProvider1. It matches by type name, the same rule rsLookUpControlsAdd uses, so
    ''' ErrorsClear can later clear it.
    ''' </summary>
    Public Overridable Sub AddErrorItemToUI(ByVal fieldName As String, ByVal errorMessage As String)
        Dim boundControl As Control = GetBoundControl(fieldName)
        If boundControl IsNot Nothing Then
            Select Case boundControl.GetType.Name
                Case "rsLookupControl"
                    CType(boundControl, rsLookupControl).SetError(errorMessage)
                Case Else
                    ErrProvider1.SetError(boundControl, errorMessage)
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Overload for a list of the concrete result type. It chooses the control's own SetError
    ''' through the IRadUserControl interface instead of a type-name test, and it appends every
    ''' message whether or not a control was found.
    ''' </summary>
    Public Overridable Function AddErrorsToUI(ByVal validationResults As List(Of Core.ValidateRecordResult)) As String
        Dim errorMessages As New System.Text.StringBuilder
        If validationResults.Count > 0 Then
            For Each result As ValidateRecordResult In validationResults
                Dim boundControl As Control = GetBoundControl(result.FieldName)
                If boundControl IsNot Nothing Then
                    If TypeOf boundControl Is Interfaces.IRadUserControl Then
                        CType(boundControl, Interfaces.IRadUserControl).SetError(result.ErrorMessage)
                    Else
                        ErrProvider1.SetError(boundControl, result.ErrorMessage)
                    End If
                End If
                errorMessages.Append(result.ErrorMessage)
                errorMessages.Append(vbCrLf)
            Next
        End If
        Return errorMessages.ToString
    End Function

#End Region

#Region "Subscription"


#Region "Class Properties"

    ''' <summary>
    ''' The id and concurrency timestamp captured after the last successful subscription save; they
    ''' are 0 and Nothing before the first save.
    ''' </summary>
    Private Property SubscriptionId() As Integer
    Private Property SubscriptionConcurTimeStamp() As Byte()

    Private _Subscription As Subscription
    ''' <summary>
    ''' Created lazily; the constructor's AddNew call is the first access.
    ''' </summary>
    Private ReadOnly Property Subscription() As Subscription
        Get
            If _Subscription Is Nothing Then
                _Subscription = New Subscription(mSysArgs)
            End If
            Return _Subscription
        End Get
    End Property

#End Region

#Region "UI Hooks"

    ''' <summary>
    ''' The value is trimmed, so a name made only of spaces reads as empty and is refused by the
    ''' opening page and by the Next button state.
    ''' </summary>
    Public Property SubscriptionName() As String
        Get
            Try
                Return Trim(TxtSubscriptionName.Text)
            Catch
                Return ""
            End Try
        End Get
        Set(ByVal Value As String)
            ' Nothing and an empty string both leave the box holding an empty string.
            If String.IsNullOrEmpty(Value) Then
                TxtSubscriptionName.Text = ""
            Else
                TxtSubscriptionName.Text = Value
            End If

        End Set
    End Property

    ''' <summary>
    ''' Each edit marks the form dirty and enables Next only for a non-blank trimmed name.
    ''' _NextButton is set by FinishButtonInit and stays Nothing if no button matched, hence the
    ''' check.
    ''' </summary>
    Private Sub TxtSubscriptionName_EditValueChanged(sender As Object, e As EventArgs) Handles TxtSubscriptionName.EditValueChanged
        DirtyChanged()
        If _NextButton IsNot Nothing Then
            _NextButton.Enabled = SubscriptionName.Length > 0
        End If
    End Sub

    Private Sub WizardSelectedPageValidate()
        WizardControl1.SelectedPage.Validate()
    End Sub

    ''' <summary>
    ''' Leaving the field reruns full validation, so its error shows or clears at once; the other
    ''' Validated handlers follow the same pattern.
    ''' </summary>
    Private Sub TxtSubscriptionName_Validated(sender As Object, e As EventArgs) Handles TxtSubscriptionName.Validated
        UIHasErrors()
    End Sub

#End Region

#Region "Strongly Typed Properties"

    Public Property Information() As String
        Get
            Try
                Return MEdtInformation.Text
            Catch
                Return ""
            End Try
        End Get
        Set(ByVal Value As String)
            If String.IsNullOrEmpty(Value) Then
                MEdtInformation.Text = ""
            Else
                MEdtInformation.Text = Value
            End If
        End Set
    End Property

    ''' <summary>
    ''' This value decides which process list RadProcessID reads, which records are validated and
    ''' saved, and which pages NextClick routes to.
    ''' </summary>
    Public Property SubscriptionTypeId() As SubscriptionTypeIndex
        Get
            Return CType(RadioGroupSubscriptionTypeId.EditValue, SubscriptionTypeIndex)
        End Get
        Set(value As SubscriptionTypeIndex)
            RadioGroupSubscriptionTypeId.EditValue = value
        End Set
    End Property

#End Region

#Region " Record Editing "

    ''' <summary>
    ''' Copies the UI into Subscription, always with logging on and no deleted date. The timestamp
    ''' written is the one captured at the last save, so after SaveSubscriptionRecord re-opens the
    ''' record, this replaces the re-read timestamp with that captured value.
    ''' </summary>
    Private Sub GetUIDataForSubscriptionBusinessObject()
        With Subscription
            .SubscriptionName = SubscriptionName
            .SubscriptionTypeId = SubscriptionTypeId
            .LogEnabled = True
            .Information = Information
            .RadProcessID = RadProcessID
            .DeletedDate = EmptyDateValue
            .ConcurTimeStamp() = SubscriptionConcurTimeStamp()
        End With
    End Sub


#End Region

#Region " Saving Records "

    ''' <summary>
    ''' On the first save, IsNew is true and the record is simply written. Otherwise the record is
    ''' re-opened by SubscriptionId and the UI values are applied again before saving. When
    ''' HasChanges is false nothing is written, yet True is still returned. Only on Success are the
    ''' id and timestamp kept, and the schedule and output saves depend on that id.
    ''' </summary>
    Private Function SaveSubscriptionRecord() As Boolean
        With Subscription
            Dim methodResult As IMethodResult
            Dim isNewRecord As Boolean = .IsNew

            ' A failed re-open stops the save before any UI value is written to the record.
            If Not .IsNew Then
                'Re-open Record to ensure we are using the latest Time Stamp:
                methodResult = .OpenRecord(SubscriptionId)
                If methodResult.Result <> IMethodResult.MethodResultStatus.Success Then
                    mSysArgs.ShowErr(Me, methodResult)
                    Return False
                End If
            End If
            GetUIDataForSubscriptionBusinessObject()
            If .HasChanges Then
                'Save Changes
                methodResult = .SaveRecord()
                Select Case methodResult.Result
                    Case IMethodResult.MethodResultStatus.RecordSavedExceptionOccured
                        mSysArgs.ShowErr(Me, methodResult)
                        Return False
                    ' Choosing OK opens the record in a separate SubscriptionEdit form, and this
                    ' method returns False either way, so the remaining saves do not go ahead.
                    Case IMethodResult.MethodResultStatus.RecordSavedOutOfConcurrency   'Re-Open record:
                        Dim dr As DialogResult = MessageBoxShow(methodResult.ErrorMessage & vbCrLf & "Re-open this record now?",
                                                Text, _
                                                MessageBoxButtons.OKCancel, _
                                                MessageBoxIcon.Question)
                        If dr = DialogResult.OK Then
                            Dim subscriptionEdit As New SubscriptionEdit(mSysArgs)
                            subscriptionEdit.OpenForm(SubscriptionId)
                            subscriptionEdit.Text = "Re-opened: " & subscriptionEdit.Text
                            subscriptionEdit = Nothing
                        End If
                        Return False
                    Case IMethodResult.MethodResultStatus.Success

                    Case Else
                        mSysArgs.ShowErr(Me, methodResult)
                        Return False
                End Select
                ' Kept for the schedule and output saves and for any later call to this method.
                SubscriptionId = .ID
                SubscriptionConcurTimeStamp = .ConcurTimeStamp
            End If
            Return True
        End With
    End Function

    ''' <summary>
    ''' Links the schedule to the subscription just saved; the result of the schedule editor's own
    ''' save is passed straight back.
    ''' </summary>
    Private Function SaveScheduleProcessRecord() As Boolean
        With ScheduleProcessEditControl1
            .SubscriptionId = SubscriptionId
            Return .SaveRecord()
        End With
    End Function


#End Region

#End Region

#Region "Output Subscription"

#Region " Class Properties "

    ''' <summary>
    ''' Output-record counterparts of SubscriptionId and its timestamp; they are 0 and Nothing
    ''' before the first output save.
    ''' </summary>
    Private Property OutputSubscriptionId() As Integer
    Private Property OutputSubscriptionConcurTimeStamp() As Byte()

    Private _OutputSubscription As OutputSubscription
    ''' <summary>
    ''' Created lazily with ValidateForWizard on, so validation follows the wizard's rules from the
    ''' first access.
    ''' </summary>
    Private ReadOnly Property OutputSubscription() As OutputSubscription
        Get
            If _OutputSubscription Is Nothing Then
                _OutputSubscription = New OutputSubscription(mSysArgs)
                _OutputSubscription.ValidateForWizard = True
            End If
            Return _OutputSubscription
        End Get

    End Property

#End Region

#Region "UI Hooks"

    Private Sub TxtFilenameFormat_EditValueChanged(sender As Object, e As EventArgs)
        Try
            DirtyChanged()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub TxtFilenameFormat_Validated(sender As Object, e As EventArgs)
        UIHasErrors()
    End Sub

    Private Sub rsDirLookUpDeliveryPath_EditValueChanged(sender As Object, e As EventArgs) Handles rsDirLookUpDeliveryPath.EditValueChanged
        Try
            DirtyChanged()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub rsDirLookUpDeliveryPath_Validated(sender As Object, e As EventArgs) Handles rsDirLookUpDeliveryPath.Validated
        UIHasErrors()
    End Sub

    Private Sub TxtEmailAddress_EditValueChanged(sender As Object, e As EventArgs) Handles TxtEmailAddress.EditValueChanged
        Try
            DirtyChanged()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub TxtEmailAddress_Validated(sender As Object, e As EventArgs) Handles TxtEmailAddress.Validated
        UIHasErrors()
    End Sub

#End Region

#Region "Strongly Typed Properties"

    ''' <summary>
    ''' The setter stores an empty string instead of Nothing; the getter returns EditValue converted
    ''' to String.
    ''' </summary>
    Public Property DeliveryPath As String
        Get
            Return rsDirLookUpDeliveryPath.EditValue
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

    Public Property EmailAddress() As String
        Get
            Try
                Return TxtEmailAddress.EditValue
            Catch
                Return ""
            End Try
        End Get
        Set(ByVal value As String)
            If String.IsNullOrEmpty(value) Then
                TxtEmailAddress.EditValue = ""
            Else
                TxtEmailAddress.EditValue = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The Catch returns an empty string if EditValue cannot be converted to String.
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

    Private Sub CmbSubscriberColumnEmailAddress_EditValueChanged(sender As Object, e As EventArgs) Handles CmbSubscriberColumnEmailAddress.EditValueChanged
        Try
            DirtyChanged()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub CmbSubscriberColumnEmailAddress_Validated(sender As Object, e As EventArgs) Handles CmbSubscriberColumnEmailAddress.Validated
        UIHasErrors()
    End Sub

    Private Sub CmbSubscriberColumnAppendFilename_EditValueChanged(sender As Object, e As EventArgs)
        Try
            DirtyChanged()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub CmbSubscriberColumnAppendFilename_Validated(sender As Object, e As EventArgs)
        WizardSelectedPageValidate()
    End Sub

#End Region

#Region " Record Editing "

    ''' <summary>
    ''' Writes the output subscription from the UI. Subscriber query fields are kept only for
    ''' DataDriven and blanked for other types. Delivery fields are reset first (empty email and
    ''' path, FTP -1), and then only the chosen method's field is filled, so switching from Email to
    ''' FTP leaves no old address behind. For Email delivery, the subscriber email column is written
    ''' from the UI whatever the type.
    ''' </summary>
    Private Sub GetUIDataForOutputSubscriptionBusinessObject()
        With OutputSubscription
            ' Still 0 before the first subscription save; SaveRecord saves the subscription first,
            ' so the saved output record gets the real id.
            .SubscriptionId = SubscriptionId
            Select Case SubscriptionTypeId()
                Case SubscriptionTypeIndex.DataDriven
                    .SubscriberQuery = SubscriptionDataDrivenControl1.SubscriberQuery
                    .SubscriberFilterMatchData = SubscriptionDataDrivenControl1.SubscriberFilterMatchData
                    .SubscriberColumnEmailAddress() = SubscriberColumnEmailAddress()
                Case Else
                    .SubscriberQuery = String.Empty
                    .SubscriberFilterMatchData = String.Empty
                    .SubscriberColumnEmailAddress() = String.Empty
            End Select
            .DataFormatId = DataFormatId
            ' A data format other than Generic or PreSavedReportCriteria leaves the filter
            ' argument id as it was.
            Select Case DataFormatId
                Case OutputSubscriptionDataFormatIndex.Generic
                    .ReportCriteriaControlFilterArgumentID() = Guid.Empty
                Case OutputSubscriptionDataFormatIndex.PreSavedReportCriteria
                    .ReportCriteriaControlFilterArgumentID() = ReportCriteriaControlFilterArgumentID()
            End Select
            .EmailAddress() = String.Empty
            .DeliveryPath() = String.Empty
            .FTPAccessId = -1
            .DeliveryMethodId() = CInt(DeliveryMethodId())
            Select Case DeliveryMethodId()
                Case DeliveryMethodIndex.Email
                    .EmailAddress() = EmailAddress()
                    .SubscriberColumnEmailAddress() = SubscriberColumnEmailAddress()
                Case DeliveryMethodIndex.FTP
                    ' An FTP selection of 0 is stored as -1, the same value used when FTP is not
                    ' the delivery method.
                    If FTPAccessId = 0 Then
                        .FTPAccessId = -1
                    Else
                        .FTPAccessId = FTPAccessId
                    End If
                Case DeliveryMethodIndex.CopyToFileShare
                    .DeliveryPath() = DeliveryPath()
            End Select
            .DeliveryFormatId() = CInt(FileFormatControl1.FileTypeId)
            .FilenameFormat() = FileFormatControl1.FileName
            ' Every save marks the output as not yet delivered.
            .DeliveryStatusId = DeliveryStatusIndex.NotDelivered
            .ConcurTimeStamp() = OutputSubscriptionConcurTimeStamp()
            ' The criteria XML is taken from the generic criteria control whichever data format is
            ' chosen.
            .CustomCriteria() = GenericReportCriteriaControl1.GetCriteriaXML
        End With
    End Sub

#End Region

#Region " Saving Records "

    ''' <summary>
    ''' Same flow as SaveSubscriptionRecord for the output record: write when new, otherwise re-open
    ''' by OutputSubscriptionId and apply the UI again, save only when there are changes, and keep
    ''' the id and timestamp only on Success.
    ''' </summary>
    Private Function SaveOutputSubscriptionRecord() As Boolean
        With OutputSubscription
            Dim methodResult As IMethodResult
            Dim isNewRecord As Boolean = .IsNew
            If Not .IsNew Then
                'Re-open Record to ensure we are using the latest Time Stamp:
                methodResult = .OpenRecord(OutputSubscriptionId)
                If methodResult.Result <> IMethodResult.MethodResultStatus.Success Then
                    mSysArgs.ShowErr(Me, methodResult)
                    Return False
                End If
            End If
            GetUIDataForOutputSubscriptionBusinessObject()
            If .HasChanges Then
                'Save Changes
                methodResult = .SaveRecord()
                Select Case methodResult.Result
                    Case IMethodResult.MethodResultStatus.RecordSavedExceptionOccured
                        mSysArgs.ShowErr(Me, methodResult)
                        Return False
                    ' Choosing OK opens a separate OutputSubscriptionEdit form, and this method
                    ' returns False either way.
                    Case IMethodResult.MethodResultStatus.RecordSavedOutOfConcurrency   'Re-Open record:
                        Dim dr As DialogResult = MessageBoxShow(methodResult.ErrorMessage & vbCrLf & "Re-open this record now?",
                                                Text, _
                                                MessageBoxButtons.OKCancel, _
                                                MessageBoxIcon.Question)
                        If dr = DialogResult.OK Then
                            Dim outputSubscriptionEdit As New OutputSubscriptionEdit(mSysArgs)
                            outputSubscriptionEdit.OpenForm(OutputSubscriptionId)
                            outputSubscriptionEdit.Text = "Re-opened: " & outputSubscriptionEdit.Text
                            outputSubscriptionEdit = Nothing
                        End If
                        Return False
                    Case IMethodResult.MethodResultStatus.Success

                    Case Else
                        mSysArgs.ShowErr(Me, methodResult)
                        Return False
                End Select
                OutputSubscriptionId = .ID
                OutputSubscriptionConcurTimeStamp = .ConcurTimeStamp
            End If
            Return True
        End With
    End Function

#End Region

#End Region

    Private MessageFtpAccessId As Long

    Private Sub CmbFTPAccessId_EditValueChanged(sender As Object, e As EventArgs) Handles CmbFTPAccessId.EditValueChanged
        Try
            DirtyChanged()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub CmbFTPAccessId_Validated(sender As Object, e As EventArgs) Handles CmbFTPAccessId.Validated
        UIHasErrors()
    End Sub

    Private Sub FileFormatControl1_DirtyHasChanged() Handles FileFormatControl1.DirtyHasChanged
        Try
            DirtyChanged()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    ''' <summary>
    ''' 0 means no account chosen, as set by ListControlsLoad and mapped to -1 when the output
    ''' record is filled.
    ''' </summary>
    Public Property FTPAccessId() As Integer
        Get
            Return CmbFTPAccessId.EditValue
        End Get
        Set(value As Integer)
            CmbFTPAccessId.EditValue = value
        End Set
    End Property

    Private _ReportPreselectedOnOpeningForm As Boolean

    ''' <summary>
    ''' Lets a caller start the wizard for a known report. The report title becomes the proposed
    ''' name, the report is selected in the report list, and the dependent controls are loaded at
    ''' once. The flag makes the process-type page skip the report page for Report and DataDriven
    ''' types. Selection by value relies on the list already being bound, and a later OpenForm call
    ''' replaces the name with a generated one.
    ''' </summary>
    Public Sub PreSelectReport(reportCriteriaControlUI As IReportCriteriaControl)
        With reportCriteriaControlUI
            SubscriptionName = .ReportTitle
            ReportCriteriaGUID = .ReportCriteriaControlID
        End With
        _ReportPreselectedOnOpeningForm = True
        RefreshReportListControlsAndDataDrivenControlsIfReportHasChanged()
    End Sub

    ''' <summary>
    ''' Replaces the wizard's linear order. Every branch that calls WizardSelectNextPage or sets
    ''' e.Handled stops the control's own next-page step; any other branch lets the control move to
    ''' the next page in designer order. For example, a report emailed in Generic format goes
    ''' Opening, ChooseProcess, SelectReport, ChooseFilterBy, CustomReportCriteria, SendVia,
    ''' SendViaEmail, SaveFileAs, LastPage.
    ''' </summary>
    Private Sub WizardControl1_NextClick(sender As Object, e As WizardCommandButtonClickEventArgs) Handles WizardControl1.NextClick
        Try
            Select Case CType(e.Page, Control).Name
                Case WizardPageOpeningPage.Name
                    ' Setting Handled without changing the page keeps the user on the opening
                    ' page.
                    If SubscriptionName.Length = 0 Then
                        MessageBoxShowWarn("Subscription Name is required.")
                        e.Handled = True
                        Exit Sub
                    End If
                Case WizardPageChooseProcess.Name
                    DataDrivenControlStatesRefresh()
                    Select Case SubscriptionTypeId()
                        Case SubscriptionTypeIndex.DataDriven, SubscriptionTypeIndex.Report
                            ' With a report chosen through PreSelectReport, the report page is
                            ' skipped; its dependent controls were already loaded there.
                            If _ReportPreselectedOnOpeningForm Then
                                WizardSelectNextPage(WizardPageChooseFilterBy, e)
                            Else
                                WizardSelectNextPage(WizardPageSelectReport, e)
                            End If
                            Exit Sub
                        Case SubscriptionTypeIndex.InternalProcess
                            WizardSelectNextPage(WizardPageSelectInternalProcess, e)
                            Exit Sub
                    End Select
                Case WizardPageSelectReport.Name
                    If ReportCriteriaGUID = Guid.Empty Then
                        MessageBoxShowInfo("Report must be selected.")
                        e.Handled = True
                        Exit Sub
                    End If
                    ' Criteria are loaded only once a report is confirmed, and choosing the same
                    ' report again reloads nothing.
                    RefreshReportListControlsAndDataDrivenControlsIfReportHasChanged()
                    WizardSelectNextPage(WizardPageChooseFilterBy, e)
                    Exit Sub
                Case WizardPageChooseFilterBy.Name
                    Select Case DataFormatId()
                        Case OutputSubscriptionDataFormatIndex.Generic
                            WizardSelectNextPage(WizardPageCustomReportCriteria, e)
                            Exit Sub
                        Case OutputSubscriptionDataFormatIndex.PreSavedReportCriteria
                            WizardSelectNextPage(WizardPagePreSavedReportCriteria, e)
                            Exit Sub
                    End Select
                Case WizardPagePreSavedReportCriteria.Name, WizardPageCustomReportCriteria.Name
                    ' Only DataDriven subscriptions get the subscriber-query page.
                    Select Case SubscriptionTypeId()
                        Case SubscriptionTypeIndex.DataDriven
                            WizardSelectNextPage(WizardPageDataDriven, e)
                        Case Else
                            WizardSelectNextPage(WizardPageSendVia, e)
                    End Select
                    Exit Sub
                Case WizardPageDataDriven.Name
                    WizardSelectNextPage(WizardPageSendVia, e)
                    Exit Sub
                Case WizardPageSendVia.Name
                    Select Case DeliveryMethodId()
                        Case DeliveryMethodIndex.Email
                            WizardSelectNextPage(WizardPageSendViaEmail, e)
                        Case DeliveryMethodIndex.CopyToFileShare
                            WizardSelectNextPage(WizardPageCopyToWindowsFileShare, e)
                        Case DeliveryMethodIndex.FTP
                            WizardSelectNextPage(WizardPageSendViaFTP, e)
                        ' A delivery method outside the three handled ones goes straight to the
                        ' summary page and skips the file-name page.
                        Case Else
                            WizardSelectNextPage(WizardPageLastPage, e)
                    End Select
                    Exit Sub
                Case WizardPageSendViaEmail.Name, WizardPageCopyToWindowsFileShare.Name, WizardPageSendViaFTP.Name
                    WizardSelectNextPage(WizardPageSaveFileAs, e)
                    Exit Sub
                Case WizardPageSaveFileAs.Name
                    WizardSelectNextPage(WizardPageLastPage, e)
            End Select

        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Stores the page being left in the target page's Tag, forming the back-link PrevClick
    ''' follows. The Tag is overwritten each time the page is entered, so Back retraces the most
    ''' recent forward route. Setting Handled stops the control from also advancing on its own.
    ''' </summary>
    Private Sub WizardSelectNextPage(page As BaseWizardPage, e As WizardCommandButtonClickEventArgs)
        page.Tag = CType(e.Page, Control)
        WizardControl1.SelectedPage = page
        e.Handled = True
    End Sub

    Private Sub WizardControl1_PrevClick(sender As Object, e As WizardCommandButtonClickEventArgs) Handles WizardControl1.PrevClick
        Try
            ' For example, from SaveFileAs reached through SendViaFTP, Back returns to SendViaFTP.
            ' A page with no Tag falls back to the control's default previous page.
            If CType(e.Page, Control).Tag IsNot Nothing Then
                WizardControl1.SelectedPage = CType(CType(e.Page, Control).Tag, BaseWizardPage)
                e.Handled = True
            End If
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Prepares each page on arrival: it focuses the page's main field, and on the last page it
    ''' builds the summary. Validation then runs on every page change, so error icons match the
    ''' current data.
    ''' </summary>
    Private Sub WizardControl1_SelectedPageChanged(sender As Object, e As WizardPageChangedEventArgs) Handles WizardControl1.SelectedPageChanged
        Try
            Select Case CType(e.Page, Control).Name
                Case WizardPageOpeningPage.Name
                    TxtSubscriptionName.Focus()
                Case WizardPageSendViaEmail.Name
                    With TxtEmailAddress
                        ' An empty email address defaults to the current user's SMTP user name; a
                        ' value the user already typed is kept.
                        If .Text.Length = 0 Then
                            .Text = mSysArgs.CoreApp.CurrentAppUser.SMTPUserName
                        End If
                    End With
                    TxtEmailAddress.Focus()
                Case WizardPageCopyToWindowsFileShare.Name
                    rsDirLookUpDeliveryPath.Focus()
                Case WizardPageSendViaFTP.Name
                    CmbFTPAccessId.Focus()
                Case WizardPageSaveFileAs.Name
                    With FileFormatControl1
                        ' An empty file name defaults to the selected process's name.
                        If .FileName.Length = 0 Then
                            .FileName = RadProcess.RadProcessName
                        End If
                    End With

                    FileFormatControl1.Focus()
                Case WizardPageLastPage.Name
                    ArrivedAtLastPage()
            End Select
            UIHasErrors()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub


    Private _FinishButton As WizardButton
    Private _NextButton As WizardButton
    Private _AeroStyleBackButton As BackButton

    ''' <summary>
    ''' Finds the wizard's command buttons among its child controls by caption: Finish by the
    ''' literal text &amp;Finish and Next by the control's NextText. A different Finish caption
    ''' leaves _FinishButton as Nothing. Next also gets its icon here.
    ''' </summary>
    Private Sub FinishButtonInit()
        With WizardControl1
            For Each ctrl As Control In .Controls
                If TypeOf ctrl Is WizardButton Then
                    Select Case CType(ctrl, WizardButton).Text
                        Case "&Finish"
                            _FinishButton = ctrl
                        Case WizardControl1.NextText
                            _NextButton = ctrl
                    End Select
                ElseIf TypeOf ctrl Is BackButton Then
                    _AeroStyleBackButton = CType(ctrl, BackButton)
                End If
            Next
        End With
        If _NextButton IsNot Nothing Then
            _NextButton.Image = My.Resources.WizardNext_16x16.ToBitmap()
        End If
    End Sub

    ''' <summary>
    ''' Finish is enabled only when validation returns Success. For any other status, the summary
    ''' box shows the reason: the full exception text for UnexpectedError, otherwise the result's
    ''' error message.
    ''' </summary>
    Private Sub ArrivedAtLastPage()
        Dim enableFinishButton As Boolean
        Dim result = RecordIsValid()
        Select Case result.Result
            Case IMethodResult.MethodResultStatus.SaveErrors
                SummaryDetails = result.ErrorMessage

            Case IMethodResult.MethodResultStatus.Success
                SummaryDetails = "Click the 'Finish' button to save your subscription."
                enableFinishButton = True
            Case IMethodResult.MethodResultStatus.UnexpectedError
                SummaryDetails = result.Exception.ToString()
            Case Else
                SummaryDetails = result.ErrorMessage
        End Select
        _FinishButton.Enabled = enableFinishButton
    End Sub

    ''' <summary>
    ''' The form closes only after every required record is saved. After a failed save it stays
    ''' open, and the error has already been shown by SaveRecord or one of its steps.
    ''' </summary>
    Private Sub WizardControl1_FinishClick(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles WizardControl1.FinishClick
        Try
            If SaveRecord() Then
                Me.Close()
            End If
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

End Class
