' Stores one schedule entry for a subscription in a single typed data row, and works out when that
' entry should next run. Each property reads or writes a column of mDataRow, and mDataTableInit
' gives every column a default so the typed getters never meet DBNull. In those defaults,
' EmptyDateValue means "never run" for LastRun and "never expires" for ExpiryDateTime. CalcNextDue
' first tries the next repeat within the current day's window and then falls back to
' NextScheduledDay, which walks forward day by day through the interval's rules.
' CalcNextDueAndUpdateLastRun reloads the record, stamps LastRun with the server time,
' recalculates and saves. ListAsScheduleProcesssByNextDue returns the enabled rows whose NextDue
' has already passed.
Imports System.Data.Common
Imports Torvovia.Interfaces

''' <summary>
''' When a subscription runs: one-time, daily, weekly or monthly, from StartDateTime until
''' ExpiryDateTime, optionally repeated within the day. NextDue is the next run; the scheduler lists
''' the processes that are due and moves NextDue on after each run.
''' </summary>
Partial Public Class ScheduleProcess
    Inherits BaseTableBusinessClass
    Implements IRadScheduleProcess

#Region "Class Constants"
    Public Const ClassNameToText As String = "Schedule Process"
    ''' <summary>
    ''' The bracketed name is also used as the column qualifier in the grid SQL and as the table key
    ''' of FilterArguments, so it must match the database name exactly.
    ''' </summary>
    Public Const TABLE_NAME As String = "[Core].[ScheduleProcess]"
    Public Const PRIMARY_KEY_FIELDNAME As String = "ScheduleProcessId"
    ''' <summary>
    ''' How far ahead CalcNextDue looks for a matching day.
    ''' </summary>
    Private Const MAX_DAYS_AHEAD As Integer = 366 * 5
#End Region

#Region "Names"
    Public Overrides ReadOnly Property TableName As String
        Get
            Return TABLE_NAME
        End Get
    End Property
    Public Overrides ReadOnly Property PrimaryKeyFieldName As String
        Get
            Return PRIMARY_KEY_FIELDNAME
        End Get
    End Property
    Public Overrides ReadOnly Property DisplayMember As String
        Get
            Return "NextDue"
        End Get
    End Property
    Public Overrides ReadOnly Property UniqueDescription As String
        Get
            ' Reading Subscription here may open that record through the database; "g" formats
            ' NextDue as a short date and time.
            Return $"{Subscription.UniqueDescription} ({NextDue:g})"
        End Get
    End Property
#End Region

#Region "Properties"
    Public ReadOnly Property ScheduleProcessId As Integer Implements IRadScheduleProcess.ScheduleProcessId
        Get
            Return CInt(ID)
        End Get
    End Property
    Public Property SubscriptionId As Integer Implements IRadScheduleProcess.SubscriptionId
        Get
            Return CInt(mDataRow("SubscriptionId"))
        End Get
        Set(value As Integer)
            mDataRow("SubscriptionId") = value
        End Set
    End Property
    ''' <summary>
    ''' Set by the subscription wizard: the subscription is not saved yet, so ValidateRecord does not require it.
    ''' </summary>
    Public Property ValidateForWizard As Boolean
    Public Overrides Function ValidateRecord() As List(Of IValidateRecordResult)
        Dim errors As List(Of IValidateRecordResult) = MyBase.ValidateRecord()
        ' A new row's SubscriptionId defaults to 0 in mDataTableInit, so 0 is how an unset
        ' subscription shows up.
        If Not ValidateForWizard AndAlso SubscriptionId = 0 Then errors.Add(New ValidateRecordResult("SubscriptionId", "Subscription must be specified."))
        Return errors
    End Function
    Private mSubscription As Subscription
    ''' <summary>
    ''' The subscription run by this process, reopened when SubscriptionId has changed.
    ''' </summary>
    Public ReadOnly Property Subscription As Subscription
        Get
            ' Created once and bound to this record's transaction, so any read it makes runs in
            ' the same unit of work.
            If mSubscription Is Nothing Then mSubscription = New Subscription(mSysArgs, mDbTransaction)
            ' Reopened only when the cached ID differs from SubscriptionId, so a changed
            ' SubscriptionId is picked up on the next access without reloading every time.
            If Not Object.Equals(mSubscription.ID, SubscriptionId) Then mSubscription.OpenRecord(SubscriptionId)
            Return mSubscription
        End Get
    End Property
    Private ReadOnly Property IRadScheduleProcess_Subscription As IRadSubscription Implements IRadScheduleProcess.Subscription
        Get
            Return Subscription
        End Get
    End Property
    Public Property ScheduleTimeIntervalId As Integer
        Get
            Return CInt(mDataRow("ScheduleTimeIntervalId"))
        End Get
        Set(value As Integer)
            mDataRow("ScheduleTimeIntervalId") = value
        End Set
    End Property
    Public Property IntervalLength As Integer
        Get
            Return CInt(mDataRow("IntervalLength"))
        End Get
        Set(value As Integer)
            mDataRow("IntervalLength") = value
        End Set
    End Property
    Public Property ProcessEnabled As Boolean
        Get
            Return CBool(mDataRow("ProcessEnabled"))
        End Get
        Set(value As Boolean)
            mDataRow("ProcessEnabled") = value
        End Set
    End Property
    Public Property StartDateTime As Date
        Get
            Return CDate(mDataRow("StartDateTime"))
        End Get
        Set(value As Date)
            mDataRow("StartDateTime") = value
        End Set
    End Property
    Public Property NextDue As Date
        Get
            Return CDate(mDataRow("NextDue"))
        End Get
        Set(value As Date)
            mDataRow("NextDue") = value
        End Set
    End Property
    Public Property LastRun As Date
        Get
            Return CDate(mDataRow("LastRun"))
        End Get
        Set(value As Date)
            mDataRow("LastRun") = value
        End Set
    End Property
    ''' <summary>
    ''' EmptyDateValue means the process never expires.
    ''' </summary>
    Public Property ExpiryDateTime As Date
        Get
            Return CDate(mDataRow("ExpiryDateTime"))
        End Get
        Set(value As Date)
            ' Date.MinValue, which is what Nothing becomes for a Date, is stored as EmptyDateValue
            ' so that the no-expiry test in CalcNextDue matches it.
            mDataRow("ExpiryDateTime") = If(value = Date.MinValue, EmptyDateValue, value)
        End Set
    End Property
    Public Property NumberOfRetries As Integer
        Get
            Return CInt(mDataRow("NumberOfRetries"))
        End Get
        Set(value As Integer)
            mDataRow("NumberOfRetries") = value
        End Set
    End Property
    ''' <summary>
    ''' Comma-separated day numbers, 1 = Sunday to 7 = Saturday.
    ''' </summary>
    Public Property SelectedDaysOfWeek As String
        Get
            Return CStr(mDataRow("SelectedDaysOfWeek"))
        End Get
        Set(value As String)
            ' Nothing is stored as an empty string, so the column never holds DBNull and the
            ' getter's CStr and IsSelected's Split keep working.
            mDataRow("SelectedDaysOfWeek") = If(value, String.Empty)
        End Set
    End Property
    ''' <summary>
    ''' Comma-separated week numbers within the month, 1 to 5.
    ''' </summary>
    Public Property SelectedWeeksOfMonth As String
        Get
            Return CStr(mDataRow("SelectedWeeksOfMonth"))
        End Get
        Set(value As String)
            mDataRow("SelectedWeeksOfMonth") = If(value, String.Empty)
        End Set
    End Property
    ''' <summary>
    ''' Comma-separated days of the month, 1 to 31.
    ''' </summary>
    Public Property SelectedDaysOfMonth As String
        Get
            Return CStr(mDataRow("SelectedDaysOfMonth"))
        End Get
        Set(value As String)
            mDataRow("SelectedDaysOfMonth") = If(value, String.Empty)
        End Set
    End Property
    ''' <summary>
    ''' Comma-separated month numbers, 1 to 12; empty means every month.
    ''' </summary>
    Public Property SelectedMonthsOfYear As String
        Get
            Return CStr(mDataRow("SelectedMonthsOfYear"))
        End Get
        Set(value As String)
            mDataRow("SelectedMonthsOfYear") = If(value, String.Empty)
        End Set
    End Property
    Public Property RepeatTaskEnabled As Boolean
        Get
            Return CBool(mDataRow("RepeatTaskEnabled"))
        End Get
        Set(value As Boolean)
            mDataRow("RepeatTaskEnabled") = value
        End Set
    End Property
    Public Property RepeatTaskEvery As Integer
        Get
            Return CInt(mDataRow("RepeatTaskEvery"))
        End Get
        Set(value As Integer)
            mDataRow("RepeatTaskEvery") = value
        End Set
    End Property
    Public Property RepeatTimeUnitId As Integer
        Get
            Return CInt(mDataRow("RepeatTimeUnitId"))
        End Get
        Set(value As Integer)
            mDataRow("RepeatTimeUnitId") = value
        End Set
    End Property
    Public Property RepeatDuration As Integer
        Get
            Return CInt(mDataRow("RepeatDuration"))
        End Get
        Set(value As Integer)
            mDataRow("RepeatDuration") = value
        End Set
    End Property
    Public Property RepeatDurationTimeUnitId As Integer
        Get
            Return CInt(mDataRow("RepeatDurationTimeUnitId"))
        End Get
        Set(value As Integer)
            mDataRow("RepeatDurationTimeUnitId") = value
        End Set
    End Property
    Public Property CreatedByAppUserId As Integer
        Get
            Return CInt(mDataRow("CreatedByAppUserId"))
        End Get
        Set(value As Integer)
            mDataRow("CreatedByAppUserId") = value
        End Set
    End Property
    Public Property DeletedDate As Date
        Get
            Return CDate(mDataRow("DeletedDate"))
        End Get
        Set(value As Date)
            mDataRow("DeletedDate") = value
        End Set
    End Property
    Public ReadOnly Property CreatedDateTime As Date
        Get
            ' CreatedDateTime is the only date with no default in mDataTableInit, so a new row
            ' holds DBNull and reads back as Date.MinValue.
            Return Data.Nz(mDataRow("CreatedDateTime"), Date.MinValue)
        End Get
    End Property
#End Region

#Region "Schedule"
    ''' <summary>
    ''' Sets NextDue to the first run after the later of now and the last run (within the day's repeat
    ''' window when repeating is on); a process with no further run, or past its expiry, is disabled.
    ''' </summary>
    Public Sub CalcNextDue()
        ' A process that has never run holds the empty date (EmptyDateValue) as its last run.
        Dim after As Date = If(LastRun > Now AndAlso LastRun <> EmptyDateValue, LastRun, Now)
        ' Stays empty unless a repeat inside the current day's window applies.
        Dim nextRun As Date? = Nothing
        ' Repeating needs an existing NextDue to step from, so a process that has never been
        ' scheduled goes straight to NextScheduledDay.
        If RepeatTaskEnabled AndAlso RepeatTaskEvery > 0 AndAlso NextDue <> EmptyDateValue Then
            ' The repeat window is measured from the scheduled start time on NextDue's day, not
            ' from NextDue itself.
            Dim dayStart As Date = NextDue.Date.Add(StartDateTime.TimeOfDay)
            Dim repeated As Date = NextDue
            ' Steps forward in fixed increments until the time passes after. Example: start 08:00,
            ' NextDue 08:00, every 15 minutes, duration 1 hour, after 08:40: the steps are 08:15,
            ' 08:30, 08:45, and since 08:45 is within 09:00 it becomes the next run. If after is
            ' 09:10, the step 09:15 falls outside the window and the next day is used.
            While repeated <= after
                repeated = repeated.AddMinutes(RepeatTaskEvery * TimeUnitMinutes(RepeatTimeUnitId))
            End While
            If repeated <= dayStart.AddMinutes(RepeatDuration * TimeUnitMinutes(RepeatDurationTimeUnitId)) Then nextRun = repeated
        End If
        ' Also reached when the repeat step overshot the window.
        If Not nextRun.HasValue Then nextRun = NextScheduledDay(after)
        ' The candidate is kept only if the process never expires or the run falls on or before
        ' its expiry.
        If nextRun.HasValue AndAlso (ExpiryDateTime = EmptyDateValue OrElse nextRun.Value <= ExpiryDateTime) Then
            NextDue = nextRun.Value
        Else
            ' Disabling takes the process out of ListAsScheduleProcesssByNextDue; NextDue keeps
            ' its old value.
            ProcessEnabled = False
        End If
    End Sub

    ''' <summary>
    ''' The first day after the given time (at the start time of day) that the interval selects.
    ''' </summary>
    Private Function NextScheduledDay(ByVal after As Date) As Date?
        Dim interval As ScheduleTimeInterval.ScheduleTimeIntervalIndex = CType(ScheduleTimeIntervalId, ScheduleTimeInterval.ScheduleTimeIntervalIndex)
        If interval = ScheduleTimeInterval.ScheduleTimeIntervalIndex.OneTime Then
            ' A one-time process has exactly one possible run, its StartDateTime, which counts
            ' only while it still lies after the given time.
            If StartDateTime > after Then Return StartDateTime
            Return Nothing
        End If
        ' A zero or negative length counts as 1, which also keeps the Mod below from dividing by
        ' zero.
        Dim every As Integer = Math.Max(1, IntervalLength)
        ' The search begins on the later of the start date and the day of after, so no days before
        ' either are scanned.
        Dim candidate As Date = If(StartDateTime > after, StartDateTime.Date, after.Date)
        ' The bounds are inclusive, so MAX_DAYS_AHEAD + 1 days are tried before giving up.
        For i As Integer = 0 To MAX_DAYS_AHEAD
            Dim runAt As Date = candidate.AddDays(i).Add(StartDateTime.TimeOfDay)
            ' A day counts only if its run time is strictly after the given time and not before
            ' StartDateTime, so today's run is skipped once its time has passed.
            If runAt <= after OrElse runAt < StartDateTime Then Continue For
            ' Whole days since the start date. For Daily with every = 3 and a Monday start, the
            ' runs fall on Monday, Thursday, Sunday and so on.
            Dim daysFromStart As Integer = CInt((runAt.Date - StartDateTime.Date).TotalDays)
            ' DayOfWeek counts Sunday as 0, so adding 1 gives the 1 = Sunday to 7 = Saturday
            ' numbering of SelectedDaysOfWeek.
            Dim dayOfWeek As Integer = CInt(runAt.DayOfWeek) + 1
            Select Case interval
                Case ScheduleTimeInterval.ScheduleTimeIntervalIndex.Daily
                    If daysFromStart Mod every = 0 Then Return runAt
                Case ScheduleTimeInterval.ScheduleTimeIntervalIndex.Weekly
                    ' Weeks are 7-day blocks counted from the start date, not calendar weeks. With
                    ' every = 2, days 0 to 6 can run, days 7 to 13 cannot, and days 14 to 20 can
                    ' again.
                    If (daysFromStart \ 7) Mod every = 0 AndAlso IsSelected(SelectedDaysOfWeek, dayOfWeek) Then Return runAt
                Case ScheduleTimeInterval.ScheduleTimeIntervalIndex.Monthly
                    ' An empty month selection allows every month.
                    Dim monthSelected As Boolean = SelectedMonthsOfYear.Trim.Length = 0 OrElse IsSelected(SelectedMonthsOfYear, runAt.Month)
                    ' A day qualifies if its day of month is selected, or if both its week of
                    ' month and its weekday are. The week is (Day - 1) \ 7 + 1, so day 15 falls in
                    ' week 3 and days 29 to 31 fall in week 5.
                    Dim daySelected As Boolean = IsSelected(SelectedDaysOfMonth, runAt.Day) OrElse
                        (IsSelected(SelectedWeeksOfMonth, (runAt.Day - 1) \ 7 + 1) AndAlso IsSelected(SelectedDaysOfWeek, dayOfWeek))
                    If monthSelected AndAlso daySelected Then Return runAt
            End Select
        Next
        ' No matching day in the window: CalcNextDue then disables the process.
        Return Nothing
    End Function

    Private Shared Function IsSelected(ByVal selection As String, ByVal value As Integer) As Boolean
        ' Each trimmed item is compared as text with the number's plain decimal form, so "01" does
        ' not match 1, and an empty selection matches nothing.
        Return selection.Split(","c).Any(Function(s) s.Trim = value.ToString)
    End Function

    ''' <summary>
    ''' Minutes in the schedule time unit, read from its code (minute, hour, day or week).
    ''' </summary>
    Private Function TimeUnitMinutes(ByVal scheduleTimeUnitId As Integer) As Integer
        ' Every call opens a time unit record within this record's transaction; CalcNextDue can
        ' call this twice per run.
        Dim unit As New ScheduleTimeUnit(mSysArgs, mDbTransaction)
        ' When the unit cannot be opened, the value counts as minutes.
        If Not unit.OpenRecord(scheduleTimeUnitId).IsSuccessful Then Return 1
        Dim code As String = unit.ScheduleTimeUnitCode.ToLower
        ' Only the first letter of the code decides the unit, for example RepeatTaskEvery 2 with
        ' an "hour" code gives 120 minutes. Any other code means minutes.
        If code.StartsWith("w") Then Return 7 * 24 * 60
        If code.StartsWith("d") Then Return 24 * 60
        If code.StartsWith("h") Then Return 60
        Return 1
    End Function

    ''' <summary>
    ''' After a run: records the run time, moves NextDue on and saves the process.
    ''' </summary>
    Public Shared Function CalcNextDueAndUpdateLastRun(ByVal sysArgs As ISystemArguments, ByVal process As IRadScheduleProcess, ByVal broadcastEvents As Boolean) As IMethodResult
        ' A fresh instance is opened by id with no transaction, so unsaved changes on the passed
        ' process are not used.
        Dim scheduleProcess As New ScheduleProcess(sysArgs)
        Dim result As IMethodResult = scheduleProcess.OpenRecord(process.ScheduleProcessId)
        If Not result.IsSuccessful Then Return result
        ' LastRun is set before CalcNextDue, which starts from it only when it is later than the
        ' local Now.
        scheduleProcess.LastRun = sysArgs.GetServerDate
        scheduleProcess.CalcNextDue()
        ' The save outcome, including any failure, is what the caller receives.
        Return scheduleProcess.SaveRecord(broadcastEvents)
    End Function
#End Region

#Region "Lists"
    ''' <summary>
    ''' Enabled, not deleted processes whose NextDue has passed.
    ''' </summary>
    Public Function ListAsScheduleProcesssByNextDue() As List(Of IRadScheduleProcess)
        Dim list As New List(Of IRadScheduleProcess)
        ' DeletedDate later than now marks rows that are not yet deleted. The results are ordered
        ' oldest due first, and the server date is used so that every client compares against the
        ' same clock.
        Using cmd As DbCommand = mSysArgs.Db.GetSqlStringCommand($"SELECT * FROM {TABLE_NAME} WHERE ProcessEnabled = 1 AND NextDue <= @Now AND DeletedDate > @Now ORDER BY NextDue")
            mSysArgs.Db.AddInParameter(cmd, "@Now", DbType.DateTime, mSysArgs.GetServerDate)
            For Each row As DataRow In Data.ExecuteDataTable(mSysArgs, mDbTransaction, cmd).Rows
                Dim item As New ScheduleProcess(mSysArgs, mDbTransaction)
                ' Each row becomes its own ScheduleProcess that shares this object's transaction.
                item.OpenRecordByDataRow(row)
                list.Add(item)
            Next
        End Using
        Return list
    End Function
    Public Function ListAsScheduleProcesssBySubscriptionId(ByVal subscriptionId As Integer, ByVal deletedAfter As Date) As List(Of ScheduleProcess)
        ' The deletedAfter value is passed through to ListByField unchanged.
        Return ListByField(Of ScheduleProcess)("SubscriptionId", subscriptionId, deletedAfter)
    End Function
    Public Function ListAsScheduleProcesssByScheduleTimeIntervalId(ByVal scheduleTimeIntervalId As Integer, ByVal deletedAfter As Date) As List(Of ScheduleProcess)
        Return ListByField(Of ScheduleProcess)("ScheduleTimeIntervalId", scheduleTimeIntervalId, deletedAfter)
    End Function
    Public Function ListAsScheduleProcesssByRepeatTimeUnitId(ByVal repeatTimeUnitId As Integer, ByVal deletedAfter As Date) As List(Of ScheduleProcess)
        Return ListByField(Of ScheduleProcess)("RepeatTimeUnitId", repeatTimeUnitId, deletedAfter)
    End Function
    Public Function RecordCountBySubscriptionId(ByVal subscriptionId As Integer, ByVal deletedAfter As Date) As Integer
        Return RecordCountByField("SubscriptionId", subscriptionId, deletedAfter)
    End Function
    Public Function RecordCountByScheduleTimeIntervalId(ByVal scheduleTimeIntervalId As Integer, ByVal deletedAfter As Date) As Integer
        Return RecordCountByField("ScheduleTimeIntervalId", scheduleTimeIntervalId, deletedAfter)
    End Function
    Public Function RecordCountByRepeatTimeUnitId(ByVal repeatTimeUnitId As Integer, ByVal deletedAfter As Date) As Integer
        Return RecordCountByField("RepeatTimeUnitId", repeatTimeUnitId, deletedAfter)
    End Function
    Public Function DeleteRecordsBySubscriptionId(ByVal subscriptionId As Integer, ByVal broadCastEvents As Boolean, ByVal ignoreWarnings As Boolean) As IMethodResult
        Return DeleteRecordsByField("SubscriptionId", subscriptionId, broadCastEvents, ignoreWarnings)
    End Function
    ''' <summary>
    ''' The list control's rows: the subscription's name, the period and the selected days beside the IDs.
    ''' </summary>
    Public Overrides Function FetchListForGrid(ByVal filterArgs As IFilterArguments) As Object
        ' Details joins the four selection strings with spaces. The LEFT JOINs keep processes
        ' whose subscription or interval row is missing, with nulls in those name columns. The
        ' filter arguments supply the WHERE clause, and rows are ordered by NextDue.
        Return FetchList(filterArgs, "SELECT " & TABLE_NAME & ".ScheduleProcessId, " & TABLE_NAME & ".SubscriptionId, s.SubscriptionName AS Subscription, " & TABLE_NAME & ".ScheduleTimeIntervalId, " &
            "ti.ScheduleTimeIntervalName AS Period, " & TABLE_NAME & ".SelectedDaysOfWeek + ' ' + " & TABLE_NAME & ".SelectedWeeksOfMonth + ' ' + " & TABLE_NAME & ".SelectedDaysOfMonth + ' ' + " & TABLE_NAME & ".SelectedMonthsOfYear AS Details, " &
            TABLE_NAME & ".ProcessEnabled AS Enabled, " & TABLE_NAME & ".StartDateTime AS Start, " & TABLE_NAME & ".NextDue AS [Next Due], " & TABLE_NAME & ".ExpiryDateTime AS Expires, " & TABLE_NAME & ".LastRun AS [Last Run], " &
            TABLE_NAME & ".DeletedDate AS [Deleted Date], " & TABLE_NAME & ".ConcurTimeStamp AS [Concur Time Stamp] FROM " & TABLE_NAME &
            " LEFT JOIN [Core].[Subscription] s ON s.SubscriptionId = " & TABLE_NAME & ".SubscriptionId LEFT JOIN [Core].[ScheduleTimeInterval] ti ON ti.ScheduleTimeIntervalId = " & TABLE_NAME & ".ScheduleTimeIntervalId",
            Data.CreateWhereFromArrayList(filterArgs), " ORDER BY " & TABLE_NAME & ".NextDue", String.Empty)
    End Function
#End Region

#Region "Data Table"
    Protected Overrides Sub mDataTableInit()
        mDataTable = New DataTable(TABLE_NAME)
        ' The column names and types must match the properties above, because every getter casts
        ' the column value directly.
        TypedDataSetSupport.AddColumns(mDataTable, TABLE_NAME, PRIMARY_KEY_FIELDNAME, GetType(Integer), "SubscriptionId", GetType(Integer),
            "ScheduleTimeIntervalId", GetType(Integer), "IntervalLength", GetType(Integer), "ProcessEnabled", GetType(Boolean),
            "StartDateTime", GetType(Date), "NextDue", GetType(Date), "LastRun", GetType(Date), "ExpiryDateTime", GetType(Date),
            "NumberOfRetries", GetType(Integer), "SelectedDaysOfWeek", GetType(String), "SelectedWeeksOfMonth", GetType(String),
            "SelectedDaysOfMonth", GetType(String), "SelectedMonthsOfYear", GetType(String), "RepeatTaskEnabled", GetType(Boolean),
            "RepeatTaskEvery", GetType(Integer), "RepeatTimeUnitId", GetType(Integer), "RepeatDuration", GetType(Integer),
            "RepeatDurationTimeUnitId", GetType(Integer), "CreatedByAppUserId", GetType(Integer), "DeletedDate", GetType(Date),
            "CreatedDateTime", GetType(Date), "ConcurTimeStamp", GetType(Byte()))
        ' Every column gets a default so that a new row's typed getters never meet DBNull.
        For Each col As DataColumn In mDataTable.Columns
            If col.DataType Is GetType(Integer) Then col.DefaultValue = 0
            If col.DataType Is GetType(Boolean) Then col.DefaultValue = False
            If col.DataType Is GetType(String) Then col.DefaultValue = String.Empty
            ' Dates default to EmptyDateValue, the "never run" and "no expiry" marker that
            ' CalcNextDue tests for; CreatedDateTime alone is left null.
            If col.DataType Is GetType(Date) AndAlso col.ColumnName <> "CreatedDateTime" Then col.DefaultValue = EmptyDateValue
        Next
        mDataTable.Columns("ProcessEnabled").DefaultValue = True
        ' DefaultValue holds a fixed value, so new rows get the time the table was initialised,
        ' not the time each row is added.
        mDataTable.Columns("StartDateTime").DefaultValue = Now
    End Sub
    Public Overrides Sub AddNew()
        MyBase.AddNew()
        ' Falls back to 0 when the system arguments carry no user.
        CreatedByAppUserId = Data.Nz(mSysArgs.AppUserId, 0)
    End Sub
#End Region

#Region "Constructors"
    Public Sub New(ByVal sysArgs As ISystemArguments)
        ' Without a transaction, each database call stands on its own.
        MyBase.New(sysArgs, Nothing)
    End Sub
    Public Sub New(ByVal sysArgs As ISystemArguments, ByVal transaction As DbTransaction)
        MyBase.New(sysArgs, transaction)
    End Sub
#End Region

#Region "FilterArguments"
    ''' <summary>
    ''' Each property stores or reads one filter entry keyed by this table and column; the index
    ''' argument sets the comparison operator, for example DeletedDate("&gt;") = Now to keep only
    ''' rows that are not deleted.
    ''' </summary>
    Public Class FilterArguments
        Inherits BaseFilterArguments
        Public Property SubscriptionId(Optional ByVal arithOperator As String = "=") As Integer
            Get
                ' Returns 0 when no SubscriptionId filter has been set.
                Return GetFilterValue(Of Integer)(TABLE_NAME, "SubscriptionId", 0)
            End Get
            Set(value As Integer)
                SetFilter(TABLE_NAME, "SubscriptionId", DbType.Int32, value, arithOperator)
            End Set
        End Property
        Public Property DeletedDate(Optional ByVal arithOperator As String = "=") As Date
            Get
                ' Returns an empty Date when no DeletedDate filter has been set.
                Return GetFilterValue(Of Date)(TABLE_NAME, "DeletedDate", Nothing)
            End Get
            Set(value As Date)
                SetFilter(TABLE_NAME, "DeletedDate", DbType.DateTime, value, arithOperator)
            End Set
        End Property
    End Class
#End Region
End Class
