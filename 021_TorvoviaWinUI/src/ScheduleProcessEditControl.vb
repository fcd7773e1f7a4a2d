' Edits one ScheduleProcess record in a DevExpress user control. Init stores the system arguments
' and business object, and it must run before OpenRecord. OpenRecord loads a record, or starts a
' new one for id 0, reloads the lookup lists and copies the record's fields into the editors
' through SetUIData. Each public property wraps one editor, so SetUIData and GetUIData mirror each
' other and move values between the editors and the ScheduleProcess. SaveRecord validates through
' UIHasErrors, reopens an existing record by OldId, copies the editors back and recalculates the
' next due time before saving. The interval and monthly-option radio groups decide which schedule
' editors are visible or enabled.
Imports Torvovia.Interfaces.Constants
Imports Torvovia.Interfaces
Imports Torvovia.Core
Imports System.Reflection
Imports DevExpress.XtraEditors
Imports System.ComponentModel
Imports DevExpress.Utils
Imports DevExpress.XtraEditors.Repository

''' <summary>
''' Editor for a ScheduleProcess. The many control-backed properties below are what SetUIData and
''' GetUIData read and write, so adding a field means adding a property and a line in both methods.
''' </summary>
Public Class ScheduleProcessEditControl
    Inherits BaseEditUserControl

    Public Event CloseButtonClick(ByVal sender As Object, ByVal e As EventArgs)
    Public Event SaveButtonClick(ByVal sender As Object, ByVal e As EventArgs)
    ''' <summary>
    ''' Raised at the end of every SaveRecord that returns True. This includes a save where
    ''' HasChanges was False and nothing was written, which happens after the dirty state is reset
    ''' and object events are sent.
    ''' </summary>
    Public Event RecordSaved(ByVal sender As Object)
    Public Event NewButtonClick(ByVal sender As Object, ByVal e As EventArgs)
    Public Event DataNavigatorButtonClick(ByVal sender As Object, ByVal e As NavigatorButtonClickEventArgs)

    Private Const MODULE_NAME As String = "ScheduleProcessEditControl"

    Private mBgw As BackgroundWorker

    ''' <summary>
    ''' Becomes True the first time FirstFocusSet moves focus to the interval radio group. Later
    ''' GotFocus events then leave focus where the user put it unless override is passed.
    ''' </summary>
    Private mbFirstFocusSet As Boolean

#Region " Properties "

    ''' <summary>
    ''' Cached lookup record behind SubscriptionType. It is reused across reads and reopened only
    ''' when its ID no longer matches the combo.
    ''' </summary>
    Private mSubscriptionType As SubscriptionType

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property SubscriptionTypeId() As Integer
        Get
            Return CInt(CmbSubscriptionTypeId.EditValue)
        End Get
        Set(ByVal value As Integer)
            CmbSubscriptionTypeId.EditValue = value
        End Set
    End Property

    ''' <summary>
    ''' Keeps the cached record in step with the combo. For example, if the combo holds 5 and the
    ''' cache holds ID 3, OpenRecord(5) runs; if the combo holds 0, the cache is reset with AddNew;
    ''' if both match, nothing is reloaded.
    ''' </summary>
    Public ReadOnly Property SubscriptionType() As SubscriptionType
        Get
            If mSubscriptionType Is Nothing Then
                mSubscriptionType = New SubscriptionType(mSysArgs)
                mSubscriptionType.AddNew()
            End If

            With mSubscriptionType
                If CInt(.ID) <> SubscriptionTypeId Then
                    If SubscriptionTypeId = 0 Then
                        .AddNew()
                    Else
                        Dim moResults As IMethodResult = .OpenRecord(SubscriptionTypeId)
                        If moResults.Result <> IMethodResult.MethodResultStatus.Success Then
                            ' The cache is cleared before throwing, so the next read starts from a
                            ' new object instead of one whose open failed part-way.
                            mSubscriptionType = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & moResults.ErrorMessage)
                        End If
                    End If
                End If
            End With

            Return mSubscriptionType
        End Get
    End Property

    ''' <summary>
    ''' Cached lookup record behind OutputSubscription, kept in step with SubscriptionId in the same
    ''' way as the subscription type cache.
    ''' </summary>
    Private mOutputSubscription As OutputSubscription

    ''' <summary>
    ''' Return Nothing in an Integer property yields 0, so text that CInt cannot convert reads as 0.
    ''' OutputSubscription then treats 0 as a new record rather than opening one.
    ''' </summary>
    Public Property SubscriptionId() As Integer
        Get
            Try
                Return CInt(TxtSubscriptionId.EditValue)
            Catch
                Return Nothing
            End Try
        End Get
        Set(ByVal value As Integer)
            TxtSubscriptionId.EditValue = value
        End Set
    End Property

    ''' <summary>
    ''' Reads from the business object rather than from any editor on this control.
    ''' </summary>
    Public ReadOnly Property SubscriptionName() As String
        Get
            Return BusinessObject.Subscription.SubscriptionName
        End Get
    End Property

    ''' <summary>
    ''' The same lazy open-or-reset pattern as SubscriptionType, keyed by SubscriptionId. A failed
    ''' open drops the cache and throws an ApplicationException carrying the result's error message.
    ''' </summary>
    Public ReadOnly Property OutputSubscription() As OutputSubscription
        Get
            If mOutputSubscription Is Nothing Then
                mOutputSubscription = New OutputSubscription(mSysArgs)
                mOutputSubscription.AddNew()
            End If

            With mOutputSubscription
                If CInt(.ID) <> SubscriptionId Then
                    If SubscriptionId = 0 Then
                        .AddNew()
                    Else
                        Dim moResults As IMethodResult = .OpenRecord(SubscriptionId)
                        If moResults.Result <> IMethodResult.MethodResultStatus.Success Then
                            mOutputSubscription = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & moResults.ErrorMessage)
                        End If
                    End If
                End If
            End With

            Return mOutputSubscription
        End Get
    End Property

    ''' <summary>
    ''' Cached lookup record behind ScheduleTimeInterval, reopened only when its ID differs from the
    ''' radio group's value.
    ''' </summary>
    Private mScheduleTimeInterval As ScheduleTimeInterval

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property ScheduleTimeIntervalId() As Integer
        Get
            Return CInt(RadioGroupScheduleIntervalId.EditValue)
        End Get
        Set(ByVal value As Integer)
            RadioGroupScheduleIntervalId.EditValue = value
            ControlVisibleSetByScheduleInterval()
        End Set
    End Property

    ''' <summary>
    ''' Errors are reported through ShowErr with the control and method name and are not rethrown,
    ''' so a failed layout change does not break the radio group's event chain.
    ''' </summary>
    Private Sub RadioGroupScheduleIntervalId_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles RadioGroupScheduleIntervalId.SelectedIndexChanged
        'We want to show and hide UI depending on what is being selected
        Try
            ControlVisibleSetByScheduleInterval()
        Catch ex As Exception
            mSysArgs.ShowErr(Me.Name & "." & MethodBase.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    ''' <summary>
    ''' All three flags start False, so each case turns on only what it needs and the closing
    ''' assignments hide the rest. Daily shows the recur panel captioned "days"; Weekly adds the
    ''' first day-of-week picker; Monthly shows only the monthly panel. OneTime, or any value with
    ''' no case, hides all three.
    ''' </summary>
    Private Sub ControlVisibleSetByScheduleInterval()
        'Based on the selected interval we show and hide the necessary controls
        Dim intervalLengthVisible As Boolean
        Dim selectedDaysOfWeekVisible As Boolean
        Dim selectedMonthlyControlsVisible As Boolean

        Select Case CType(ScheduleTimeIntervalId, ScheduleTimeInterval.ScheduleTimeIntervalIndex)
            Case ScheduleTimeInterval.ScheduleTimeIntervalIndex.Daily
                intervalLengthVisible = True
                LabelControlRecurCaption.Text = "days"
            Case ScheduleTimeInterval.ScheduleTimeIntervalIndex.Weekly
                intervalLengthVisible = True
                LabelControlRecurCaption.Text = "weeks on"
                selectedDaysOfWeekVisible = True
            Case ScheduleTimeInterval.ScheduleTimeIntervalIndex.Monthly
                selectedMonthlyControlsVisible = True
                ' The monthly panel is moved onto the recur-interval panel's spot, which is hidden
                ' in this case, so the two take turns in one place on screen.
                PanelControlMonthlySchedule.Location = PanelControlRecurInterval.Location
            Case ScheduleTimeInterval.ScheduleTimeIntervalIndex.OneTime
                'Do nothing
        End Select

        PanelControlRecurInterval.Visible = intervalLengthVisible
        ChkCmbEdSelectedDaysOfWeek.Visible = selectedDaysOfWeekVisible
        PanelControlMonthlySchedule.Visible = selectedMonthlyControlsVisible
    End Sub

    ''' <summary>
    ''' Stored in the radio group as an Integer and read back through CInt. The enum travels through
    ''' the editor as its numeric value.
    ''' </summary>
    Public Property MonthlyOption() As ScheduleProcessMonthlyOptionIndex
        Get
            Return CInt(RadioGroupMonthlyOption.EditValue)
        End Get
        Set(ByVal value As ScheduleProcessMonthlyOptionIndex)
            RadioGroupMonthlyOption.EditValue = CInt(value)
        End Set
    End Property

    ''' <summary>
    ''' GetUIData does not copy this option to the business object, so SetUIData rebuilds it from
    ''' the loaded pickers. Any weeks-of-month text, or any text in the second day-of-week picker,
    ''' picks DateSelect; otherwise DaySelect. For example, weeks empty and second picker "Mon"
    ''' gives DateSelect. SelectedWeeksOfMonth is empty unless the interval is Monthly, while the
    ''' second picker's text is read directly.
    ''' </summary>
    Private Sub MonthlyOptionSetByUIData()
        If SelectedWeeksOfMonth.Length > 0 Or ChkCmbEdSelectedDaysOfWeek2.Text.Length > 0 Then
            MonthlyOption = ScheduleProcessMonthlyOptionIndex.DateSelect
        Else
            MonthlyOption = ScheduleProcessMonthlyOptionIndex.DaySelect
        End If
    End Sub

    ''' <summary>
    ''' Re-applies the enabled states whenever the user picks the other monthly option. Errors are
    ''' shown, not rethrown.
    ''' </summary>
    Private Sub RadioGroupMonthlyOption_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles RadioGroupMonthlyOption.SelectedIndexChanged
        Try
            'We want to enable and disable controls depending on radio group responses
            ControlVisibleSetByMonthlyOptions()
        Catch ex As Exception
            mSysArgs.ShowErr(Me.Name & "." & MethodBase.GetCurrentMethod.Name, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Only enabling changes here; all three monthly pickers stay visible. DateSelect enables the
    ''' weeks-of-month picker and the second day-of-week picker. Every other value enables only the
    ''' days-of-month picker.
    ''' </summary>
    Private Sub ControlVisibleSetByMonthlyOptions()
        'Based on the selected interval we show and hide the necessary controls
        Dim selectWeeksEnabled As Boolean
        Dim selectDateEnabled As Boolean
        Dim selectDayEnabled As Boolean

        Dim optionSelected As ScheduleProcessMonthlyOptionIndex = RadioGroupMonthlyOption.EditValue
        If optionSelected = ScheduleProcessMonthlyOptionIndex.DateSelect Then
            selectWeeksEnabled = True
            selectDateEnabled = True
        Else
            selectDayEnabled = True
        End If

        ChkCmbEdSelectedDaysOfMonth.Enabled = selectDayEnabled
        ChkCmbEdSelectedWeeksOfMonth.Enabled = selectWeeksEnabled
        ChkCmbEdSelectedDaysOfWeek2.Enabled = selectDateEnabled
    End Sub

    ''' <summary>
    ''' Same lazy pattern keyed by ScheduleTimeIntervalId. Reading it can hit the store whenever the
    ''' radio selection has moved since the last read.
    ''' </summary>
    Public ReadOnly Property ScheduleTimeInterval() As ScheduleTimeInterval
        Get
            If mScheduleTimeInterval Is Nothing Then
                mScheduleTimeInterval = New ScheduleTimeInterval(mSysArgs)
                mScheduleTimeInterval.AddNew()
            End If

            With mScheduleTimeInterval
                If CInt(.ID) <> ScheduleTimeIntervalId Then
                    If ScheduleTimeIntervalId = 0 Then
                        .AddNew()
                    Else
                        Dim moResults As IMethodResult = .OpenRecord(ScheduleTimeIntervalId)
                        If moResults.Result <> IMethodResult.MethodResultStatus.Success Then
                            mScheduleTimeInterval = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & moResults.ErrorMessage)
                        End If
                    End If
                End If
            End With

            Return mScheduleTimeInterval
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property IntervalLength() As Integer
        Get
            Try
                Return CInt(SpinEditIntervalLength.EditValue)
            Catch
                Return Nothing
            End Try
        End Get
        Set(ByVal value As Integer)
            SpinEditIntervalLength.EditValue = value
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property ProcessEnabled() As Boolean
        Get
            Return chkProcessEnabled.Checked
        End Get
        Set(ByVal value As Boolean)
            chkProcessEnabled.Checked = value
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property StartDateTime() As Date
        Get
            Return CDate(DtpStartDateTime.EditValue)
        End Get
        Set(ByVal value As Date)
            DtpStartDateTime.EditValue = value
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property NextDue() As Date
        Get
            Return CDate(DtpNextDue.EditValue)
        End Get
        Set(ByVal value As Date)
            DtpNextDue.EditValue = value
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property ExpiryDateTime() As Date
        Get
            Return CDate(DtpExpiryDateTime.EditValue)
        End Get
        Set(ByVal value As Date)
            DtpExpiryDateTime.EditValue = value
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property NumberOfRetries() As Integer
        Get
            Try
                Return CInt(SpinEditNumberOfRetries.EditValue)
            Catch
                Return Nothing
            End Try
        End Get
        Set(ByVal value As Integer)
            SpinEditNumberOfRetries.EditValue = value
        End Set
    End Property

    ''' <summary>
    ''' Two day-of-week pickers exist: one shown for Weekly and one inside the monthly panel.
    ''' Monthly routes to the second, and every other interval routes to the first. The choice
    ''' follows the interval at the moment of the call, so the interval must be set before day
    ''' values are written.
    ''' </summary>
    Private ReadOnly Property SelectedDaysOfWeekControl() As CheckedComboBoxEdit
        Get
            Select Case CType(ScheduleTimeIntervalId, ScheduleTimeInterval.ScheduleTimeIntervalIndex)
                Case ScheduleTimeInterval.ScheduleTimeIntervalIndex.Monthly
                    Return ChkCmbEdSelectedDaysOfWeek2
                Case Else
                    Return ChkCmbEdSelectedDaysOfWeek
            End Select
        End Get
    End Property

    ''' <summary>
    ''' Only Weekly and Monthly return picker text. Daily and OneTime records therefore save an
    ''' empty day list even if a hidden picker still holds a selection.
    ''' </summary>
    Public Property SelectedDaysOfWeek() As String
        Get
            Select Case CType(ScheduleTimeIntervalId, ScheduleTimeInterval.ScheduleTimeIntervalIndex)
                Case ScheduleTimeInterval.ScheduleTimeIntervalIndex.Weekly, ScheduleTimeInterval.ScheduleTimeIntervalIndex.Monthly
                    Try
                        Return SelectedDaysOfWeekControl.Text
                    Catch
                        Return String.Empty
                    End Try
                Case Else
                    Return String.Empty
            End Select
        End Get
        Set(ByVal value As String)
            ' Both branches assign, and the test only turns Nothing into String.Empty before it
            ' reaches the picker. The same guard appears in the three list setters below.
            If String.IsNullOrEmpty(value) Then
                SelectedDaysOfWeekControl.Text = String.Empty
            Else
                SelectedDaysOfWeekControl.Text = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Returns text only while the interval is Monthly. A record switched from Monthly to Weekly
    ''' saves an empty weeks list on the next GetUIData, even though the picker still shows the old
    ''' choice.
    ''' </summary>
    Public Property SelectedWeeksOfMonth() As String
        Get
            Select Case CType(ScheduleTimeIntervalId, ScheduleTimeInterval.ScheduleTimeIntervalIndex)
                Case ScheduleTimeInterval.ScheduleTimeIntervalIndex.Monthly
                    Try
                        Return ChkCmbEdSelectedWeeksOfMonth.Text
                    Catch
                        Return String.Empty
                    End Try
                Case Else
                    Return String.Empty
            End Select
        End Get
        Set(ByVal value As String)
            If String.IsNullOrEmpty(value) Then
                ChkCmbEdSelectedWeeksOfMonth.Text = String.Empty
            Else
                ChkCmbEdSelectedWeeksOfMonth.Text = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Monthly-only like SelectedWeeksOfMonth, so other intervals always read back an empty string.
    ''' </summary>
    Public Property SelectedDaysOfMonth() As String
        Get
            Select Case CType(ScheduleTimeIntervalId, ScheduleTimeInterval.ScheduleTimeIntervalIndex)
                Case ScheduleTimeInterval.ScheduleTimeIntervalIndex.Monthly
                    Try
                        Return ChkCmbEdSelectedDaysOfMonth.Text
                    Catch
                        Return String.Empty
                    End Try
                Case Else
                    Return String.Empty
            End Select
        End Get
        Set(ByVal value As String)
            If String.IsNullOrEmpty(value) Then
                ChkCmbEdSelectedDaysOfMonth.Text = String.Empty
            Else
                ChkCmbEdSelectedDaysOfMonth.Text = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Monthly-only as well. The setter writes the picker whatever the interval, so values loaded
    ''' for other intervals stay in the editor but are not read back.
    ''' </summary>
    Public Property SelectedMonthsOfYear() As String
        Get
            Select Case CType(ScheduleTimeIntervalId, ScheduleTimeInterval.ScheduleTimeIntervalIndex)
                Case ScheduleTimeInterval.ScheduleTimeIntervalIndex.Monthly
                    Try
                        Return ChkCmbEdSelectedMonthsOfYear.Text
                    Catch
                        Return String.Empty
                    End Try
                Case Else
                    Return String.Empty
            End Select
        End Get
        Set(ByVal value As String)
            If String.IsNullOrEmpty(value) Then
                ChkCmbEdSelectedMonthsOfYear.Text = String.Empty
            Else
                ChkCmbEdSelectedMonthsOfYear.Text = value
            End If
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property RepeatTaskEnabled() As Boolean
        Get
            Return ChkRepeatTaskEnabled.Checked
        End Get
        Set(ByVal value As Boolean)
            ChkRepeatTaskEnabled.Checked = value
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property RepeatTimeUnitId() As Integer
        Get
            Return CInt(CmbRepeatTimeUnitId.EditValue)
        End Get
        Set(ByVal value As Integer)
            CmbRepeatTimeUnitId.EditValue = value
        End Set
    End Property

    ''' <summary>
    ''' Cached lookup record behind RepeatTimeUnit, kept in step with RepeatTimeUnitId.
    ''' </summary>
    Private mRepeatTimeUnit As ScheduleTimeUnit

    ''' <summary>
    ''' Same open-or-reset pattern. Note that an id of 0 resets the cache with AddNew rather than
    ''' opening a record.
    ''' </summary>
    Public ReadOnly Property RepeatTimeUnit() As ScheduleTimeUnit
        Get
            If mRepeatTimeUnit Is Nothing Then
                mRepeatTimeUnit = New ScheduleTimeUnit(mSysArgs)
                mRepeatTimeUnit.AddNew()
            End If

            With mRepeatTimeUnit
                If CInt(.ID) <> RepeatTimeUnitId Then
                    If RepeatTimeUnitId = 0 Then
                        .AddNew()
                    Else
                        Dim moResults As IMethodResult = .OpenRecord(RepeatTimeUnitId)
                        If moResults.Result <> IMethodResult.MethodResultStatus.Success Then
                            mRepeatTimeUnit = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & moResults.ErrorMessage)
                        End If
                    End If
                End If
            End With

            Return mRepeatTimeUnit
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property RepeatTaskEvery() As Integer
        Get
            Try
                Return CInt(Val(SpnEdtRepeatTaskEvery.Text))
            Catch
                Return Nothing
            End Try
        End Get
        Set(ByVal value As Integer)
            ' The Integer is converted to text implicitly, so the getter's Val parse reads back
            ' the same number.
            SpnEdtRepeatTaskEvery.Text = value
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property RepeatDuration() As Integer
        Get
            Try
                Return CInt(Val(SpnEdtRepeatDuration.Text))
            Catch
                Return Nothing
            End Try
        End Get
        Set(ByVal value As Integer)
            SpnEdtRepeatDuration.Text = value
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property RepeatDurationTimeUnitId() As Integer
        Get
            Return CInt(CmbRepeatDurationTimeUnitId.EditValue)
        End Get
        Set(ByVal value As Integer)
            CmbRepeatDurationTimeUnitId.EditValue = value
        End Set
    End Property

    ''' <summary>
    ''' Cached lookup record behind RepeatDurationTimeUnit. It is separate from mRepeatTimeUnit
    ''' because the two combos can name different units.
    ''' </summary>
    Private mRepeatDurationTimeUnit As ScheduleTimeUnit

    ''' <summary>
    ''' Same pattern keyed by RepeatDurationTimeUnitId. Any non-zero id, negative ones included,
    ''' goes through OpenRecord and throws if the open fails.
    ''' </summary>
    Public ReadOnly Property RepeatDurationTimeUnit() As ScheduleTimeUnit
        Get
            If mRepeatDurationTimeUnit Is Nothing Then
                mRepeatDurationTimeUnit = New ScheduleTimeUnit(mSysArgs)
                mRepeatDurationTimeUnit.AddNew()
            End If

            With mRepeatDurationTimeUnit
                If CInt(.ID) <> RepeatDurationTimeUnitId Then
                    If RepeatDurationTimeUnitId = 0 Then
                        .AddNew()
                    Else
                        Dim moResults As IMethodResult = .OpenRecord(RepeatDurationTimeUnitId)
                        If moResults.Result <> IMethodResult.MethodResultStatus.Success Then
                            mRepeatDurationTimeUnit = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & moResults.ErrorMessage)
                        End If
                    End If
                End If
            End With

            Return mRepeatDurationTimeUnit
        End Get
    End Property

    ''' <summary>
    ''' Cached user record behind CreatedByAppUser, reopened when CreatedByAppUserId changes.
    ''' </summary>
    Private mCreatedByAppUser As AppUser

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> _
    Public Property CreatedByAppUserId() As Integer
        Get
            Return CInt(CmbCreatedByAppUserId.EditValue)
        End Get
        Set(ByVal value As Integer)
            CmbCreatedByAppUserId.EditValue = value
        End Set
    End Property

    ''' <summary>
    ''' Same open-or-reset pattern. A failed open clears the cache and throws an
    ''' ApplicationException.
    ''' </summary>
    Public ReadOnly Property CreatedByAppUser() As AppUser
        Get
            If mCreatedByAppUser Is Nothing Then
                mCreatedByAppUser = New AppUser(mSysArgs)
                mCreatedByAppUser.AddNew()
            End If

            With mCreatedByAppUser
                If CInt(.ID) <> CreatedByAppUserId Then
                    If CreatedByAppUserId = 0 Then
                        .AddNew()
                    Else
                        Dim moResults As IMethodResult = .OpenRecord(CreatedByAppUserId)
                        If moResults.Result <> IMethodResult.MethodResultStatus.Success Then
                            mCreatedByAppUser = Nothing
                            Throw New ApplicationException("Unable to open " & .ClassNameAsWords & " record. " & moResults.ErrorMessage)
                        End If
                    End If
                End If
            End With

            Return mCreatedByAppUser
        End Get
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> Private mdteCreatedDateTime As Date
    ''' <summary>
    ''' Held in a field rather than an editor. OpenRecord sets it from the business object before
    ''' LoadListControls, which passes it to every list load.
    ''' </summary>
    Public Property CreatedDateTime() As Date
        Get
            Return mdteCreatedDateTime
        End Get
        Set(ByVal value As Date)
            mdteCreatedDateTime = value
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> Private mdteDeletedDate As Date
    ''' <summary>
    ''' Not shown in any editor. It only round-trips from SetUIData to GetUIData, so the value on
    ''' the business object is written back unchanged.
    ''' </summary>
    Public Property DeletedDate() As Date
        Get
            Return mdteDeletedDate
        End Get
        Set(ByVal value As Date)
            mdteDeletedDate = value
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)> Private mwConcurTimeStamp As Byte()
    ''' <summary>
    ''' Round-trips the record's timestamp through SetUIData and GetUIData and is refreshed after
    ''' each successful write in SaveRecord. The next save therefore carries the timestamp from the
    ''' last write.
    ''' </summary>
    Public Property ConcurTimeStamp() As Byte()
        Get
            Return mwConcurTimeStamp
        End Get
        Set(ByVal value As Byte())
            mwConcurTimeStamp = value
        End Set
    End Property

#End Region

#Region " Misc Procedures "

    ''' <summary>
    ''' Reloads every lookup list and resets each editor to a start value. OpenRecord calls it
    ''' before SetUIData, so a loaded record's values overwrite these starts. It must follow the
    ''' assignment of CreatedDateTime, which every load receives.
    ''' </summary>
    Public Sub LoadListControls()
        ControlLoadsModule.CmbSubscriptionTypeIdLoad(mSysArgs, CmbSubscriptionTypeId, addItemIndex.SelectItemString, CreatedDateTime)
        SubscriptionTypeId = 0

        ControlLoadsModule.CmbScheduleDaysOfWeekIdLoad(mSysArgs, ChkCmbEdSelectedDaysOfWeek, addItemIndex.None, CreatedDateTime)
        ControlLoadsModule.CmbScheduleDaysOfWeekIdLoad(mSysArgs, ChkCmbEdSelectedDaysOfWeek2, addItemIndex.None, CreatedDateTime)
        ' Clears only the day picker that matches the interval at this moment; the interval is
        ' reset at the end of this method.
        SelectedDaysOfWeek = String.Empty

        ControlLoadsModule.CmbScheduleWeeksOfMonthIdLoad(mSysArgs, ChkCmbEdSelectedWeeksOfMonth, addItemIndex.None, CreatedDateTime)
        SelectedWeeksOfMonth = String.Empty

        ControlLoadsModule.CmbScheduleDaysOfMonthIdLoad(mSysArgs, ChkCmbEdSelectedDaysOfMonth, addItemIndex.None, CreatedDateTime)
        SelectedDaysOfMonth = String.Empty

        ControlLoadsModule.CmbScheduleMonthsOfYearIdLoad(mSysArgs, ChkCmbEdSelectedMonthsOfYear, addItemIndex.None, CreatedDateTime)
        SelectedMonthsOfYear = String.Empty

        ControlLoadsModule.CmbScheduleTimeUnitIdLoad(mSysArgs, CmbRepeatTimeUnitId, addItemIndex.None, CreatedDateTime, False)
        RepeatTimeUnitId = 1

        ControlLoadsModule.CmbScheduleTimeUnitIdLoad(mSysArgs, CmbRepeatDurationTimeUnitId, addItemIndex.None, CreatedDateTime, True)
        RepeatDurationTimeUnitId = -1

        ControlLoadsModule.CmbAppUserIdLoad(mSysArgs, CmbCreatedByAppUserId, addItemIndex.NoneItemString, CreatedDateTime)
        CreatedByAppUserId = 0
        ' Set last and through the property, so the visibility logic runs once all lists are
        ' filled.
        ScheduleTimeIntervalId = 1
    End Sub

#End Region

#Region " Record Save Procedures "

    ''' <summary>
    ''' Rejects a missing object or missing SysArgs up front. The SysArgs value is then cast to
    ''' SystemArguments, which raises an InvalidCastException for any other ISystemArguments type.
    ''' </summary>
    Public Sub Init(ByVal businessObject As ScheduleProcess)
        If businessObject Is Nothing Then Throw New ArgumentNullException("businessObject")
        If businessObject.SysArgs Is Nothing Then Throw New NullReferenceException("SysArgs property of business object is not set")
        ' Assigned before InitCommon so that its "DataObject Is Nothing" check keeps this object
        ' instead of creating a new one.
        Me.DataObject = businessObject
        InitCommon(CType(businessObject.SysArgs, SystemArguments))
    End Sub

    ''' <summary>
    ''' Leaves DataObject as it is. InitCommon creates a fresh ScheduleProcess only when none is set
    ''' yet.
    ''' </summary>
    Public Sub Init(ByVal sysArgs As ISystemArguments)
        If sysArgs Is Nothing Then Throw New ArgumentNullException("sysArgs")
        InitCommon(sysArgs)
    End Sub

    <Browsable(False)> _
    Public Property BusinessObject() As ScheduleProcess
        Get
            If TypeOf (Me.DataObject) Is ScheduleProcess Then
                Return DirectCast(Me.DataObject, ScheduleProcess)
            Else
                Return Nothing
            End If
        End Get
        Set(ByVal sp As ScheduleProcess)
            Me.DataObject = sp
        End Set
    End Property

    Private Sub InitCommon(ByVal sysArgs As ISystemArguments)
        mSysArgs = sysArgs
        ' Assigning this field attaches the two handlers declared with Handles objObjectEvents.
        objObjectEvents = sysArgs.ObjectEvents

        If DataObject Is Nothing Then DataObject = New ScheduleProcess(sysArgs)

        ' Registers each editor with its property name before any record is loaded.
        DataBoundControlsInit()

        DateEditToDateTimeEdit(DtpStartDateTime)
        DateEditToDateTimeEdit(DtpNextDue)
        DateEditToDateTimeEdit(DtpExpiryDateTime)

        ' Users who are not super-admin get the tab control without tab headers.
        If sysArgs.IsSuperAdminUser = False Then XtraTabControlScheduleProcess.ShowTabHeader = DefaultBoolean.[False]
    End Sub

    Public Sub Close()
        MyBase.Finalize()
    End Sub

    ''' <summary>
    ''' Runs only when CanIMoveOn returns True. OpenRecord(0) builds a blank record, and focus is
    ''' then forced to the interval radio group even if it was set before.
    ''' </summary>
    Public Overrides Sub AddNew()
        If CanIMoveOn() Then
            If OpenRecord(0) = False Then Exit Sub

            DirtyReset()

            FirstFocusSet(True)
        End If
    End Sub

    Public Function OpenRecord(ByVal value As Integer) As Boolean
        ' Guard for calls made before Init.
        If DataObject Is Nothing Then Throw New NullReferenceException("DataObject is not set, call Init first!")

        ' Id 0 means a new record: the object is reset with AddNew and the state becomes
        ' NewRecord. Any other id opens the stored record.
        If value = 0 Then
            DataObject.AddNew()
            BaseEditRecordState = BaseForms.BaseEditForm.BaseEditRecordStateIndex.NewRecord
        Else
            Dim moResults As IMethodResult = BusinessObject.OpenRecord(value)
            If moResults.Result <> IMethodResult.MethodResultStatus.Success Then
                BaseEditRecordState = BaseForms.BaseEditForm.BaseEditRecordStateIndex.NoRecord
                ' Returns before the lists or editors are touched, so the control keeps showing
                ' whatever it held before the failed open.
                mSysArgs.ShowErr(Me, moResults)
                Return False
            Else
                BaseEditRecordState = BaseForms.BaseEditForm.BaseEditRecordStateIndex.ExistingRecord
            End If
        End If

        ' Must precede LoadListControls, which passes CreatedDateTime to every lookup load.
        Me.CreatedDateTime = BusinessObject.CreatedDateTime
        LoadListControls()

        SetUIData()

        If BaseEditRecordState = BaseForms.BaseEditForm.BaseEditRecordStateIndex.NewRecord Then
            ' Defaults are applied after SetUIData, so for a new record they replace the blank
            ' values just copied in. Existing records keep their stored values.
            ApplyDefaultValues(Me)
        End If

        ' Both are set to the requested id; a new record gets 0 for both until SaveRecord assigns
        ' the real ID.
        Me.Id = value
        Me.OldId = value

        ' The property setters above change editor values, which can raise change handlers.
        ' Resetting afterwards leaves a freshly opened record clean.
        DirtyReset()

        ' The result is discarded. The call marks invalid editors right away, and through
        ' GetUIData it also copies the editors, defaults included, into the business object.
        UIHasErrors()

        Return True
    End Function

    ''' <summary>
    ''' Returns False on every failure path after showing the error. It returns True both after a
    ''' write and when there was nothing to write.
    ''' </summary>
    Public Overrides Function SaveRecord() As Boolean
        If IsInitializing Then Return False

        ' Runs UIHasErrors, which already copies the editors into the business object and marks
        ' errors, so invalid input stops here.
        Dim moResults As IMethodResult = FormIsValid()
        If moResults.Result <> IMethodResult.MethodResultStatus.Success Then
            mSysArgs.ShowErr(Me, moResults)
            Return False
        End If

        With BusinessObject
            Dim recIsNew As Boolean = .IsNew

            If Not .IsNew Then
                ' An existing record is reloaded by OldId before GetUIData copies the editors over
                ' it again. The write therefore starts from the stored row with the current editor
                ' values on top.
                moResults = .OpenRecord(Me.OldId)
                If moResults.Result <> IMethodResult.MethodResultStatus.Success Then
                    mSysArgs.ShowErr(Me, moResults)
                    Return False
                End If
            End If

            GetUIData()

            ' Runs after GetUIData so it works from the edited schedule fields. SaveRecord does
            ' not copy the result back into DtpNextDue.
            .CalcNextDue()

            ' With no changes, the write is skipped but the method still resets dirty state, sends
            ' events and raises RecordSaved.
            If .HasChanges Then
                moResults = .SaveRecord()
                ' ValidationFail and ConcurrencyFail are checked first. "Case Is <> Success" then
                ' catches every other non-success result, so only Success falls through to the
                ' update below.
                Select Case moResults.Result
                    Case IMethodResult.MethodResultStatus.ValidationFail
                        mSysArgs.ShowErr(Me, moResults)
                        Return False
                    Case IMethodResult.MethodResultStatus.ConcurrencyFail
                        ' On a concurrency clash the user may open the same record, by Id, in a
                        ' new ScheduleProcessEdit form. Either answer returns False, and this
                        ' control keeps its unsaved edits.
                        Dim dlgResult As DialogResult = MessageBoxShow(moResults.ErrorMessage & vbCrLf & "Re-open this record now?", Me.Text, MessageBoxButtons.OKCancel, MessageBoxIcon.Question)
                        If dlgResult = Windows.Forms.DialogResult.OK Then
                            Dim frmSP As New ScheduleProcessEdit(mSysArgs)
                            frmSP.OpenForm(Id)
                            frmSP.Text = "Re-opened: " & frmSP.Text
                            frmSP = Nothing
                            Return False
                        Else
                            Return False
                        End If
                    Case Is <> IMethodResult.MethodResultStatus.Success
                        mSysArgs.ShowErr(Me, moResults)
                        Return False
                End Select

                ' This flag is True only while the identity, timestamp and record state are
                ' updated below.
                Me.SavingParentRecord = True

                ' A new record picks up its assigned ID here. For example, a first save that gets
                ' ID 42 sets Id and OldId to 42, so the next SaveRecord reopens record 42 instead
                ' of adding again.
                Me.Id = CInt(.ID)
                Me.OldId = Id
                ConcurTimeStamp = .ConcurTimeStamp
                BaseEditRecordState = BaseForms.BaseEditForm.BaseEditRecordStateIndex.ExistingRecord

                Me.SavingParentRecord = False
            End If

            DirtyReset()

            SendObjectsEventsMessageIfRequired()

            RaiseEvent RecordSaved(Me)

            Return True
        End With
    End Function

    ''' <summary>
    ''' Returns False when no ScheduleProcess is attached, rather than throwing.
    ''' </summary>
    Public Function IsNew() As Boolean
        If BusinessObject Is Nothing Then Return False
        Return BusinessObject.IsNew
    End Function

    ''' <summary>
    ''' Focus errors are swallowed, so a control that cannot take focus yet does not break AddNew or
    ''' GotFocus.
    ''' </summary>
    Public Sub FirstFocusSet(ByVal override As Boolean)
        Try
            If Not mbFirstFocusSet Or override Then
                mbFirstFocusSet = True
                RadioGroupScheduleIntervalId.Focus()
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Clears old marks, copies every editor into the business object and validates it there. A
    ''' side effect is that the business object holds the unsaved UI values afterwards. Any returned
    ''' error builds a failing MethodResult from the list.
    ''' </summary>
    Public Overrides Function UIHasErrors() As IMethodResult
        Dim errors As List(Of IValidateRecordResult)

        ErrorsClear()

        If BusinessObject Is Nothing Then
            Return New MethodResult(IMethodResult.MethodResultStatus.Fail, "Business Object not set.")
        End If

        ' Copying first is needed because ValidateRecord checks the business object, not the
        ' editors.
        GetUIData()

        errors = BusinessObject.ValidateRecord()

        AddErrorsToUI(errors)

        If errors.Count > 0 Then
            Return New MethodResult(errors)
        Else
            Return New MethodResult(IMethodResult.MethodResultStatus.Success)
        End If
    End Function

    ''' <summary>
    ''' Pairs each editor with the name of its property on this control. The names match the
    ''' properties read and written in SetUIData and GetUIData.
    ''' </summary>
    Private Sub DataBoundControlsInit()
        AddDataBoundControl(Me.TxtSubscriptionId, "SubscriptionId")
        AddDataBoundControl(Me.RadioGroupScheduleIntervalId, "ScheduleTimeIntervalId")
        AddDataBoundControl(Me.SpinEditIntervalLength, "IntervalLength")
        AddDataBoundControl(Me.chkProcessEnabled, "ProcessEnabled")
        AddDataBoundControl(Me.DtpStartDateTime, "StartDateTime")
        AddDataBoundControl(Me.DtpNextDue, "NextDue")
        AddDataBoundControl(Me.DtpExpiryDateTime, "ExpiryDateTime")
        AddDataBoundControl(Me.SpinEditNumberOfRetries, "NumberOfRetries")
        AddDataBoundControl(Me.ChkCmbEdSelectedDaysOfWeek, "SelectedDaysOfWeek")
        AddDataBoundControl(Me.ChkCmbEdSelectedWeeksOfMonth, "SelectedWeeksOfMonth")
        AddDataBoundControl(Me.ChkCmbEdSelectedDaysOfMonth, "SelectedDaysOfMonth")
        AddDataBoundControl(Me.ChkCmbEdSelectedMonthsOfYear, "SelectedMonthsOfYear")
        AddDataBoundControl(Me.ChkRepeatTaskEnabled, "RepeatTaskEnabled")
        AddDataBoundControl(Me.SpnEdtRepeatTaskEvery, "RepeatTaskEvery")
        AddDataBoundControl(Me.CmbRepeatTimeUnitId, "RepeatTimeUnitId")
        AddDataBoundControl(Me.SpnEdtRepeatDuration, "RepeatDuration")
        AddDataBoundControl(Me.CmbRepeatDurationTimeUnitId, "RepeatDurationTimeUnitId")
        AddDataBoundControl(Me.CmbCreatedByAppUserId, "CreatedByAppUserId")
    End Sub

    Private Sub objObjectEvents_evtObjectChanged(ByVal ObjectType As String, ByVal Action As Interfaces.IObjectEvents.zalbeRexAction, ByVal Values As Object) Handles objObjectEvents.evtObjectChanged
    End Sub

    Private Sub objObjectEvents_evtSendMessage(ByVal MessageId As Long, ByVal Message As Object) Handles objObjectEvents.evtSendMessage
    End Sub

    ''' <summary>
    ''' The date editor also shows and edits time: "g" is the general short date and time pattern.
    ''' The time part uses day.month.year and a 24-hour clock, and a null value shows as "Never".
    ''' </summary>
    Private Sub DateEditToDateTimeEdit(ByRef ctrl As DevExpress.XtraEditors.DateEdit)
        With ctrl.Properties
            .VistaDisplayMode = DefaultBoolean.True
            .VistaEditTime = DevExpress.Utils.DefaultBoolean.[True]

            .EditMask = "g"
            .DisplayFormat.FormatString = "g"
            With DirectCast(.VistaTimeProperties, RepositoryItem)
                .DisplayFormat.FormatString = "dd.M.y HH:mm"
                .EditFormat.FormatString = "dd.M.y HH:mm"
            End With
            .NullText = "Never"
        End With
    End Sub

    ''' <summary>
    ''' The interval is assigned before the day lists, so SelectedDaysOfWeek writes into the picker
    ''' for that interval.
    ''' </summary>
    Public Overrides Sub SetUIData()
        With BusinessObject
            SubscriptionId = .SubscriptionId
            ScheduleTimeIntervalId = .ScheduleTimeIntervalId
            IntervalLength = .IntervalLength
            ProcessEnabled = .ProcessEnabled
            StartDateTime = .StartDateTime
            NextDue = .NextDue
            ExpiryDateTime = .ExpiryDateTime
            NumberOfRetries = .NumberOfRetries
            SelectedDaysOfWeek = .SelectedDaysOfWeek
            SelectedWeeksOfMonth = .SelectedWeeksOfMonth
            SelectedDaysOfMonth = .SelectedDaysOfMonth
            SelectedMonthsOfYear = .SelectedMonthsOfYear
            RepeatTaskEnabled = .RepeatTaskEnabled
            RepeatTimeUnitId = .RepeatTimeUnitId
            RepeatTaskEvery = .RepeatTaskEvery
            RepeatDuration = .RepeatDuration
            RepeatDurationTimeUnitId = .RepeatDurationTimeUnitId
            CreatedByAppUserId = .CreatedByAppUserId
            CreatedDateTime = .CreatedDateTime
            DeletedDate = .DeletedDate
            ConcurTimeStamp = .ConcurTimeStamp
        End With

        ' Must follow the list assignments, since it infers the option from the pickers just
        ' filled.
        MonthlyOptionSetByUIData()
        ' Called directly because SelectedIndexChanged does not fire when the inferred option is
        ' already selected.
        ControlVisibleSetByMonthlyOptions()
        ' Likewise applied here so the repeat editors match a loaded RepeatTaskEnabled value even
        ' if the check state did not change.
        RepeatTaskControlsEnabledSet()
    End Sub

    ''' <summary>
    ''' Delegates to UIHasErrors, so a form check also refreshes the error marks and copies the
    ''' editors into the business object.
    ''' </summary>
    Private Function FormIsValid() As IMethodResult
        If BusinessObject Is Nothing Then Return New MethodResult(IMethodResult.MethodResultStatus.Fail, "Business Object not set.")
        Return UIHasErrors()
    End Function

    ''' <summary>
    ''' Copies every editor-backed property plus DeletedDate and ConcurTimeStamp. CreatedDateTime
    ''' and MonthlyOption are not copied back. The list getters return empty for intervals they do
    ''' not apply to, so switching the interval clears those lists on the object.
    ''' </summary>
    Public Overrides Sub GetUIData()
        With BusinessObject
            .SubscriptionId = SubscriptionId
            .ScheduleTimeIntervalId = ScheduleTimeIntervalId
            .IntervalLength = IntervalLength
            .ProcessEnabled = ProcessEnabled
            .StartDateTime = StartDateTime
            .NextDue = NextDue
            .ExpiryDateTime = ExpiryDateTime
            .NumberOfRetries = NumberOfRetries
            .SelectedDaysOfWeek = SelectedDaysOfWeek
            .SelectedWeeksOfMonth = SelectedWeeksOfMonth
            .SelectedDaysOfMonth = SelectedDaysOfMonth
            .SelectedMonthsOfYear = SelectedMonthsOfYear
            .RepeatTaskEnabled = RepeatTaskEnabled
            .RepeatTimeUnitId = RepeatTimeUnitId
            .RepeatTaskEvery = RepeatTaskEvery
            .RepeatDuration = RepeatDuration
            .RepeatDurationTimeUnitId = RepeatDurationTimeUnitId
            .CreatedByAppUserId = CreatedByAppUserId
            .DeletedDate = DeletedDate
            .ConcurTimeStamp = ConcurTimeStamp
        End With
    End Sub

#End Region

#Region " UI Control Events "

    ''' <summary>
    ''' The plain overload never overrides, so it moves focus at most once per control.
    ''' </summary>
    Private Sub FirstFocusSet()
        FirstFocusSet(False)
    End Sub

    ''' <summary>
    ''' The first time the control gets focus, focus moves to the interval radio group.
    ''' </summary>
    Private Sub ScheduleProcessEditControl_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.GotFocus
        FirstFocusSet()
    End Sub

    ''' <summary>
    ''' Every change handler below marks the control dirty inside a Try and shows any error. The
    ''' matching Validated handler re-runs UIHasErrors and discards its result.
    ''' </summary>
    Private Sub ChkEnabled_EditValueChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            DirtyChanged()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub ChkEnabled_Validated(ByVal sender As Object, ByVal e As System.EventArgs)
        UIHasErrors()
    End Sub

    Private Sub ChkRepeatTaskEnabled_EditValueChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            DirtyChanged()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub ChkRepeatTaskEnabled_Validated(ByVal sender As Object, ByVal e As System.EventArgs)
        UIHasErrors()
    End Sub

    ''' <summary>
    ''' Subscription type edits mark the form dirty. This handler is wired with Handles, unlike most
    ''' of those around it.
    ''' </summary>
    Private Sub CmbSubscriptionTypeId_EditValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbSubscriptionTypeId.EditValueChanged
        Try
            DirtyChanged()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub CmbSubscriptionTypeId_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles CmbSubscriptionTypeId.Validated
        UIHasErrors()
    End Sub

    Private Sub TxtSubscriptionId_EditValueChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            DirtyChanged()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub TxtSubscriptionId_Validated(ByVal sender As Object, ByVal e As System.EventArgs)
        UIHasErrors()
    End Sub

    Private Sub RadioGroupScheduleIntervalId_EditValueChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            DirtyChanged()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub RadioGroupScheduleIntervalId_Validated(ByVal sender As Object, ByVal e As System.EventArgs)
        UIHasErrors()
    End Sub

    Private Sub SpinEditIntervalLength_EditValueChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            DirtyChanged()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub SpinEditIntervalLength_Validated(ByVal sender As Object, ByVal e As System.EventArgs)
        UIHasErrors()
    End Sub

    ''' <summary>
    ''' Besides marking the form dirty, a start change can move the next due date.
    ''' </summary>
    Private Sub DtpStartDateTime_EditValueChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            DirtyChanged()

            ' Only OneTime is handled. For other intervals NextDue stays as it is until SaveRecord
            ' calls CalcNextDue. Assigning NextDue here changes DtpNextDue and so can mark it
            ' dirty too.
            Select Case CType(ScheduleTimeIntervalId, ScheduleTimeInterval.ScheduleTimeIntervalIndex)
                Case ScheduleTimeInterval.ScheduleTimeIntervalIndex.OneTime
                    ' A One time job's next due date is its start. For example, start 10 Jun
                    ' 09:00 gives next due 10 Jun 09:00. The interval spin is hidden for One
                    ' time and plays no part here.
                    NextDue = StartDateTime
            End Select

        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub DtpStartDateTime_Popup(ByVal sender As Object, ByVal e As System.EventArgs)
        UIHelper.DateEditPopUpConvertNullDateToNow(sender, e)
    End Sub

    Private Sub DtpStartDateTime_Validated(ByVal sender As Object, ByVal e As System.EventArgs)
        UIHasErrors()
    End Sub

    ''' <summary>
    ''' Hand edits to the next due date only mark the form dirty. SaveRecord still runs CalcNextDue
    ''' afterwards.
    ''' </summary>
    Private Sub DtpNextDue_EditValueChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            DirtyChanged()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub DtpNextDue_Popup(ByVal sender As Object, ByVal e As System.EventArgs)
        UIHelper.DateEditPopUpConvertNullDateToNow(sender, e)
    End Sub

    Private Sub DtpNextDue_Validated(ByVal sender As Object, ByVal e As System.EventArgs)
        UIHasErrors()
    End Sub

    Private Sub DtpExpiryDateTime_EditValueChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            DirtyChanged()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub DtpExpiryDateTime_Popup(ByVal sender As Object, ByVal e As System.EventArgs)
        UIHelper.DateEditPopUpConvertNullDateToNow(sender, e)
    End Sub

    Private Sub DtpExpiryDateTime_Validated(ByVal sender As Object, ByVal e As System.EventArgs)
        UIHasErrors()
    End Sub

    Private Sub SpinEditNumberOfRetries_EditValueChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            DirtyChanged()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub SpinEditNumberOfRetries_Validated(ByVal sender As Object, ByVal e As System.EventArgs)
        UIHasErrors()
    End Sub

    Private Sub ChkCmbEdSelectedDaysOfWeek_EditValueChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            DirtyChanged()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub ChkCmbEdSelectedDaysOfWeek_Validated(ByVal sender As Object, ByVal e As System.EventArgs)
        UIHasErrors()
    End Sub

    Private Sub ChkCmbEdSelectedWeeksOfMonth_EditValueChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            DirtyChanged()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub ChkCmbEdSelectedWeeksOfMonth_Validated(ByVal sender As Object, ByVal e As System.EventArgs)
        UIHasErrors()
    End Sub

    Private Sub ChkCmbEdSelectedDaysOfMonth_EditValueChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            DirtyChanged()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub ChkCmbEdSelectedDaysOfMonth_Validated(ByVal sender As Object, ByVal e As System.EventArgs)
        UIHasErrors()
    End Sub

    Private Sub ChkCmbEdSelectedMonthsOfYear_EditValueChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            DirtyChanged()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub ChkCmbEdSelectedMonthsOfYear_Validated(ByVal sender As Object, ByVal e As System.EventArgs)
        UIHasErrors()
    End Sub

    ''' <summary>
    ''' The repeat editors mark the form dirty even while they are disabled by
    ''' RepeatTaskControlsEnabledSet.
    ''' </summary>
    Private Sub SpnEdtRepeatTaskEvery_EditValueChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            DirtyChanged()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub SpnEdtRepeatTaskEvery_Validated(ByVal sender As Object, ByVal e As System.EventArgs)
        UIHasErrors()
    End Sub

    Private Sub CmbRepeatTimeUnitId_EditValueChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            DirtyChanged()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub CmbRepeatTimeUnitId_Validated(ByVal sender As Object, ByVal e As System.EventArgs)
        UIHasErrors()
    End Sub

    Private Sub SpnEdtRepeatDuration_EditValueChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            DirtyChanged()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub SpnEdtRepeatDuration_Validated(ByVal sender As Object, ByVal e As System.EventArgs)
        UIHasErrors()
    End Sub

    Private Sub CmbRepeatDurationTimeUnitId_EditValueChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            DirtyChanged()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub CmbRepeatDurationTimeUnitId_Validated(ByVal sender As Object, ByVal e As System.EventArgs)
        UIHasErrors()
    End Sub

    Private Sub CmbCreatedByAppUserId_EditValueChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            DirtyChanged()
        Catch ex As Exception
            mSysArgs.ShowErr(Me, ex)
        End Try
    End Sub

    Private Sub CmbCreatedByAppUserId_Validated(ByVal sender As Object, ByVal e As System.EventArgs)
        UIHasErrors()
    End Sub

    ''' <summary>
    ''' Enables the four repeat editors and their label together with the check box. Disabled
    ''' editors keep their values, and GetUIData still copies those values to the business object.
    ''' </summary>
    Private Sub RepeatTaskControlsEnabledSet()
        Dim Enabled As Boolean = RepeatTaskEnabled

        SpnEdtRepeatTaskEvery.Enabled = Enabled
        CmbRepeatTimeUnitId.Enabled = Enabled
        SpnEdtRepeatDuration.Enabled = Enabled
        CmbRepeatDurationTimeUnitId.Enabled = Enabled
        LabelControlForDurationOf.Enabled = Enabled
    End Sub

    ''' <summary>
    ''' Toggling the check box updates the repeat editors at once. Errors are shown, not rethrown.
    ''' </summary>
    Private Sub ChkRepeatTaskEnabled_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ChkRepeatTaskEnabled.CheckedChanged
        Try
            RepeatTaskControlsEnabledSet()
        Catch ex As Exception
            mSysArgs.ShowErr(Me.Name & "." & MethodBase.GetCurrentMethod.Name, ex)
        End Try
    End Sub

#End Region

End Class
