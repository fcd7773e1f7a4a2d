' Drives the scheduling job end to end. Each test saves subscriptions and ScheduleProcess records
' through the business objects and waits until a schedule falls due. It then calls
' RunScheduledProcesses with the job's command-line arguments and checks the reopened schedule,
' its ScheduleLog rows and any delivered output. All tests share one logged-in CoreApplication
' held in a shared field, so every test's records stay in the same catalog, and each check narrows
' to its own schedule's ID. SaveDailySchedule and SaveDueAppLogSubscription both end in
' SaveSchedule, which calls CalcNextDue before saving. One test calls CalcNextDue alone, without
' saving, to check how each interval kind picks the next run.
Imports System.Windows.Forms
Imports Torvovia.Core
Imports Torvovia.Interfaces
Imports Xunit

''' <summary>
''' The scheduling job (/process_schedule): Application.RunScheduledProcesses runs every enabled process
''' whose NextDue has passed, logs the result to [Core].[ScheduleLog] and moves NextDue on by its
''' schedule; a report subscription delivers its report as a file. Against the SQL Server stand-in (127.0.0.1:1433), a new catalog per run.
''' </summary>
Public Class ScheduledProcessTests

    ''' <summary>
    ''' Shared by every test in the class, so all of them see each other's subscriptions, schedules
    ''' and logs. LoggedIn runs once, when the class is first used.
    ''' </summary>
    Private Shared ReadOnly _app As CoreApplication = LoggedIn()

    Private Shared Function LoggedIn() As CoreApplication
        ' The "N" format gives 32 hex digits with no hyphens, and the first eight make the catalog
        ' name distinct for each run.
        Dim app As New CoreApplication(
            $"Data Source=127.0.0.1,1433;Initial Catalog=SchedTest{Guid.NewGuid().ToString("N").Substring(0, 8)};User ID=sa;Password=sa", False)
        ' A failed login throws here during class setup, so every test in the class fails rather
        ' than running without a session.
        Assert.True(app.Login("admin", "admin", False))
        Return app
    End Function

    ''' <summary>A subscription to the framework's own test process and its daily schedule, saved as the edit screens save them.</summary>
    Private Shared Function SaveDailySchedule(name As String, start As Date, everyDays As Integer) As ScheduleProcess
        ' The subscription is saved first because its ID, read only after SaveRecord succeeds,
        ' becomes the schedule's SubscriptionId.
        Dim subscription As New Subscription(_app.SysArgs)
        subscription.AddNew()
        subscription.SubscriptionName = name
        subscription.SubscriptionTypeId = Constants.SubscriptionTypeIndex.InternalProcess
        ' The process ID comes from a new TestRadProcess, so the job has that process to run when
        ' the schedule falls due.
        subscription.RadProcessID = New TestRadProcess().RadProcessID
        Assert.Equal(IMethodResult.MethodResultStatus.Success, subscription.SaveRecord().Result)
        Return SaveSchedule(CInt(subscription.ID), start, everyDays)
    End Function

    ''' <summary>
    ''' Builds a daily schedule that repeats every everyDays days from start, for an already saved
    ''' subscription. CalcNextDue runs before SaveRecord so the stored NextDue is the computed one.
    ''' The first test checks that it equals start while start is still ahead.
    ''' </summary>
    Private Shared Function SaveSchedule(subscriptionId As Integer, start As Date, everyDays As Integer) As ScheduleProcess
        Dim schedule As New ScheduleProcess(_app.SysArgs)
        schedule.AddNew()
        schedule.SubscriptionId = subscriptionId
        schedule.ScheduleTimeIntervalId = ScheduleTimeInterval.ScheduleTimeIntervalIndex.Daily
        schedule.IntervalLength = everyDays
        schedule.StartDateTime = start
        schedule.CalcNextDue()
        Assert.Equal(IMethodResult.MethodResultStatus.Success, schedule.SaveRecord().Result)
        Return schedule
    End Function

    ''' <summary>
    ''' An App Log report subscription, as CSV named "applog", delivered as the caller sets it, with
    ''' a daily schedule that falls due two seconds from now; returns once it is due.
    ''' </summary>
    Private Shared Function SaveDueAppLogSubscription(name As String, setDelivery As Action(Of OutputSubscription)) As ScheduleProcess
        Dim subscription As New Subscription(_app.SysArgs)
        subscription.AddNew()
        subscription.SubscriptionName = name
        subscription.SubscriptionTypeId = Constants.SubscriptionTypeIndex.Report
        ' A report subscription names its report through RadProcessID, here the Guid held by the
        ' App Log report criteria control.
        subscription.RadProcessID = New Guid(Torvovia.WinUI.AppLogReportCriteria.REPORT_CRITERIA_CONTROL_GUID_STRING)
        subscription.LogEnabled = True
        Assert.Equal(IMethodResult.MethodResultStatus.Success, subscription.SaveRecord().Result)
        Dim output As New OutputSubscription(_app.SysArgs)
        output.AddNew()
        output.SubscriptionId = CInt(subscription.ID)
        output.DataFormatId = Constants.OutputSubscriptionDataFormatIndex.Generic
        output.DeliveryFormatId = Constants.DeliveryFormatIndex.CSV
        output.FilenameFormat = "applog"
        ' The caller's delegate runs after the common fields are set and before the save, so it
        ' sets the delivery method and target and could override anything above.
        setDelivery(output)
        Assert.Equal(IMethodResult.MethodResultStatus.Success, output.SaveRecord().Result)
        Dim now As Date = Date.Now
        ' The start is now cut to whole seconds plus two. AddSeconds carries past 59, so at
        ' 10:15:59.7 it gives 10:16:01.
        Dim schedule As ScheduleProcess = SaveSchedule(CInt(subscription.ID), now.Date.AddHours(now.Hour).AddMinutes(now.Minute).AddSeconds(now.Second + 2), 1)
        ' Since start is at most two seconds after the moment it was taken, a 3000 ms sleep leaves
        ' the schedule at least one second overdue when the job runs.
        Threading.Thread.Sleep(3000)
        Return schedule
    End Function

    ''' <summary>
    ''' Reads the schedule back from the catalog into a new object, so assertions see what the job
    ''' stored rather than fields on the test's own copy.
    ''' </summary>
    Private Shared Function Reopened(schedule As ScheduleProcess) As ScheduleProcess
        Dim again As New ScheduleProcess(_app.SysArgs)
        Assert.Equal(IMethodResult.MethodResultStatus.Success, again.OpenRecord(schedule.ID).Result)
        Return again
    End Function

    <Fact>
    Public Sub ADueProcessRunsIsLoggedAndMovesOnByItsIntervalWhileOneNotYetDueIsLeftAlone()
        Dim now As Date = Date.Now
        ' Whole seconds plus two, as in SaveDueAppLogSubscription, so start carries no
        ' milliseconds when it is compared for equality below.
        Dim start As Date = now.Date.AddHours(now.Hour).AddMinutes(now.Minute).AddSeconds(now.Second + 2)
        Dim due As ScheduleProcess = SaveDailySchedule("Due every 2 days", start, 2)
        ' Falls due an hour after the first, so the same run must leave it untouched.
        Dim later As ScheduleProcess = SaveDailySchedule("Not yet due", start.AddHours(1), 1)
        ' While start still lies ahead, CalcNextDue gives start itself.
        Assert.Equal(start, due.NextDue)
        ' Measured afresh after the two saves, the wait ends one second past start. If the saves
        ' took longer, no sleep is needed.
        Dim wait As TimeSpan = start.AddSeconds(1) - Date.Now
        If wait > TimeSpan.Zero Then Threading.Thread.Sleep(wait)

        Dim winApp As New Torvovia.WinUI.Application(_app)
        ' The call returns when the run has finished, so everything below reads completed results.
        winApp.RunScheduledProcesses({"/process_schedule", "/u", "admin", "/p", "admin"})

        Dim ran As ScheduleProcess = Reopened(due)
        Assert.True(ran.LastRun >= start, $"LastRun {ran.LastRun:o} was not set by the run")
        ' Every 2 days from start: a run just after start moves NextDue by exactly two days from
        ' start.
        Assert.Equal(start.AddDays(2), ran.NextDue)
        Assert.True(ran.ProcessEnabled)
        ' Logs are filtered by this schedule's ID, so rows from other tests in the shared catalog
        ' don't count.
        Dim logs = New ScheduleLog(_app.SysArgs).ListAsScheduleLogsByScheduleProcessId(due.ScheduleProcessId, Date.Now)
        Assert.Single(logs)
        Assert.Equal("Due every 2 days", logs(0).SubscriptionName)
        Assert.Equal("Process completed", logs(0).Information)
        Assert.Equal(CInt(Constants.ScheduleLogImportanceIndex.Information), logs(0).ScheduleLogImportanceId)

        Dim waiting As ScheduleProcess = Reopened(later)
        Assert.Equal(start.AddHours(1), waiting.NextDue)
        ' LastRun is compared with the value held when the schedule was saved, showing the run
        ' left it alone.
        Assert.Equal(later.LastRun, waiting.LastRun)
        Assert.Empty(New ScheduleLog(_app.SysArgs).ListAsScheduleLogsByScheduleProcessId(later.ScheduleProcessId, Date.Now))
    End Sub

    <Fact>
    Public Sub NextDueIsTheFirstRunTheIntervalSelectsAfterTheLastRunAndNoneOrPastExpiryDisables()
        ' Fixed dates: start Jan 1 06:30, last run Jan 6 07:00. Each expected value is the first
        ' run the interval selects after the last run.
        Dim start As New Date(2098, 1, 1, 6, 30, 0)
        Dim lastRun As New Date(2098, 1, 6, 7, 0, 0)
        ' interval, every, days of month, start, expiry, expected NextDue (Nothing: disabled)
        Dim cases As (Interval As ScheduleTimeInterval.ScheduleTimeIntervalIndex, Every As Integer, DaysOfMonth As String, Start As Date, Expiry As Date, Expected As Date?)() = {
            (ScheduleTimeInterval.ScheduleTimeIntervalIndex.Daily, 1, "", start, Constants.EmptyDateValue, New Date(2098, 1, 7, 6, 30, 0)),
            (ScheduleTimeInterval.ScheduleTimeIntervalIndex.Daily, 3, "", start, Constants.EmptyDateValue, New Date(2098, 1, 7, 6, 30, 0)),
            (ScheduleTimeInterval.ScheduleTimeIntervalIndex.Daily, 4, "", start, Constants.EmptyDateValue, New Date(2098, 1, 9, 6, 30, 0)),
            (ScheduleTimeInterval.ScheduleTimeIntervalIndex.Monthly, 1, "3,15", start, Constants.EmptyDateValue, New Date(2098, 1, 15, 6, 30, 0)),
            (ScheduleTimeInterval.ScheduleTimeIntervalIndex.Monthly, 1, "2", start, Constants.EmptyDateValue, New Date(2098, 2, 2, 6, 30, 0)),
            (ScheduleTimeInterval.ScheduleTimeIntervalIndex.OneTime, 0, "", New Date(2098, 1, 20, 8, 0, 0), Constants.EmptyDateValue, New Date(2098, 1, 20, 8, 0, 0)),
            (ScheduleTimeInterval.ScheduleTimeIntervalIndex.OneTime, 0, "", start, Constants.EmptyDateValue, Nothing),
            (ScheduleTimeInterval.ScheduleTimeIntervalIndex.Daily, 4, "", start, New Date(2098, 1, 8), Nothing)}

        ' Daily from Jan 1 06:30: every 1 day gives Jan 7; every 3 runs Jan 1, 4, 7, so Jan 7;
        ' every 4 runs Jan 1, 5, 9, so Jan 9. Monthly on the 3rd and 15th gives Jan 15, and on the
        ' 2nd, already past in January, gives Feb 2. A one-time start on Jan 20 is still ahead,
        ' while one on Jan 1 is before the last run and disables. The Jan 8 expiry falls before
        ' Jan 9 and disables.
        For Each c In cases
            Dim schedule As New ScheduleProcess(_app.SysArgs)
            schedule.AddNew()
            schedule.ScheduleTimeIntervalId = c.Interval
            schedule.IntervalLength = c.Every
            schedule.SelectedDaysOfMonth = c.DaysOfMonth
            schedule.StartDateTime = c.Start
            schedule.ExpiryDateTime = c.Expiry
            ' NextDue is preset to start so a disabled case can be recognised: CalcNextDue must
            ' leave it at this value.
            schedule.NextDue = start
            schedule.LastRun = lastRun
            schedule.CalcNextDue()
            Dim label As String = $"{c.Interval} every {c.Every} days {c.DaysOfMonth} from {c.Start:g}"
            If c.Expected.HasValue Then
                Assert.True(schedule.ProcessEnabled, label)
                Assert.True(c.Expected.Value = schedule.NextDue, $"{label}: {schedule.NextDue:g}")
            Else
                Assert.False(schedule.ProcessEnabled, label)
                Assert.True(start = schedule.NextDue, $"{label}: {schedule.NextDue:g}")
            End If
        Next
    End Sub

    <Fact>
    Public Sub ADueReportSubscriptionWritesItsReportAsCsvIntoItsDeliveryFolder()
        ' A folder unique to this run, so the file read below can only be this report's.
        Dim folder As String = IO.Path.Combine(IO.Path.GetTempPath(), "sched" & Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(folder)
        ' Writes the row the report must show, flagged, before the subscription falls due.
        AppLog.WriteAppLog(_app.SysArgs, "Test", "ScheduledReportKey", "written before the run", 1.5, True)
        Dim schedule As ScheduleProcess = SaveDueAppLogSubscription("App log to a folder", Sub(output)
                                                                                          output.DeliveryMethodId = Constants.DeliveryMethodIndex.FileSystem
                                                                                          output.DeliveryPath = folder
                                                                                      End Sub)

        Dim winApp As New Torvovia.WinUI.Application(_app)
        winApp.RunScheduledProcesses({"/process_schedule", "/u", "admin", "/p", "admin"})

        Dim logs = New ScheduleLog(_app.SysArgs).ListAsScheduleLogsByScheduleProcessId(schedule.ScheduleProcessId, Date.Now)
        ' Exactly one log row for this schedule, and it says the process completed.
        Assert.Equal({"Process completed"}, logs.Select(Function(l) l.Information))
        ' The FilenameFormat "applog" with CSV delivery gives applog.csv in the delivery folder.
        Dim csv As String = IO.File.ReadAllText(IO.Path.Combine(folder, "applog.csv"))
        Assert.StartsWith("App Log Report", csv)
        ' The row was written flagged, and the report's Is Flagged column (last) says so.
        Assert.EndsWith(",True", csv.Split({vbCr, vbLf}, StringSplitOptions.RemoveEmptyEntries).Single(Function(l) l.Contains(",ScheduledReportKey,")))
    End Sub

    <Fact>
    Public Sub RunNowOnTheScheduleListRunsTheSelectedProcessWhateverItsNextDue()
        ' Next due a day from now, so only Run Now, not the schedule, can make it run.
        Dim schedule As ScheduleProcess = SaveDailySchedule("Run from the list", Date.Now.AddDays(1), 1)
        Dim winApp As New Torvovia.WinUI.Application(_app)
        Dim dialogs As New DialogWatcher()
        ' The Scheduling nav item opens this list with several rows selectable.
        Using host As New Form
            Dim list As New Torvovia.WinUI.ScheduleProcessListControl With {.Dock = DockStyle.Fill, .AllowMultiSelect = True}
            host.Controls.Add(list)
            host.Show()
            list.Init(_app.SysArgs)
            list.RefreshData()
            ' The row is found by its ScheduleProcessId column, then both focused and selected,
            ' since the list allows several selected rows.
            list.GridView.FocusedRowHandle = list.GridView.LocateByValue("ScheduleProcessId", schedule.ScheduleProcessId)
            list.GridView.SelectRow(list.GridView.FocusedRowHandle)
            ' The button is found by its caption, and Single fails unless exactly one button has
            ' it.
            FindControls(Of Button)(list).Single(Function(b) b.Text = "Run Now").PerformClick()
        End Using
        dialogs.Dispose()

        ' No dialog text may have been caught while the list was shown and the process ran.
        Assert.Empty(dialogs.Texts)
        Dim logs = New ScheduleLog(_app.SysArgs).ListAsScheduleLogsByScheduleProcessId(schedule.ScheduleProcessId, Date.Now)
        Assert.Equal({"Process completed"}, logs.Select(Function(l) l.Information))
    End Sub

    <Fact>
    Public Sub ADueReportSubscriptionByEmailIsSentThroughTheSmtpPortOfTheSettings()
        ' A one-message SMTP server in the test, on a port of its own, keeps what it is sent.
        Dim listener As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        ' Port 0 lets the system choose a free port, which is read back below for the settings.
        listener.Start()
        ' The sink serves one connection. It greets with 220 and answers every command line with
        ' 250. On DATA it answers 354 and keeps the message lines up to the lone dot. It ends on
        ' QUIT or a closed stream and returns the kept text.
        Dim received As Threading.Tasks.Task(Of String) = Threading.Tasks.Task.Run(
            Function()
                Using client = listener.AcceptTcpClient(), stream = client.GetStream(),
                      reader As New IO.StreamReader(stream), writer As New IO.StreamWriter(stream) With {.AutoFlush = True, .NewLine = vbCrLf}
                    Dim data As New Text.StringBuilder
                    writer.WriteLine("220 sink")
                    Do
                        Dim line As String = reader.ReadLine()
                        ' Nothing from ReadLine means the client closed the connection.
                        If line Is Nothing OrElse line.StartsWith("QUIT") Then Exit Do
                        If line.StartsWith("DATA") Then
                            writer.WriteLine("354 go on")
                            Do
                                line = reader.ReadLine()
                                ' A line holding only a dot ends the message body, and the 250
                                ' below then acknowledges the message.
                                If line = "." Then Exit Do
                                data.AppendLine(line)
                            Loop
                        End If
                        writer.WriteLine("250 ok")
                    Loop
                    writer.WriteLine("221 bye")
                    Return data.ToString()
                End Using
            End Function)
        Dim settings As New AppRegistry(_app.SysArgs)
        ' Points the mailer at the sink: local host and the port the listener was given.
        settings.SmtpServer = "127.0.0.1"
        settings.SmtpPort = CType(listener.LocalEndpoint, Net.IPEndPoint).Port
        settings.SchedulingSendersEmailAddress = "scheduler@packhouse.test"
        ' Mono's SmtpClient has no default credentials, so the sender's are given.
        settings.UserEmailRequired = True

        Dim schedule As ScheduleProcess = SaveDueAppLogSubscription("App log by e-mail", Sub(output)
                                                                                        output.DeliveryMethodId = Constants.DeliveryMethodIndex.Email
                                                                                        output.EmailAddress = "grower@packhouse.test"
                                                                                    End Sub)

        Dim winApp As New Torvovia.WinUI.Application(_app)
        winApp.RunScheduledProcesses({"/process_schedule", "/u", "admin", "/p", "admin"})
        ' Stop closes only the listening socket. A connection already accepted keeps working, so
        ' the sink can finish.
        listener.Stop()

        Dim logs = New ScheduleLog(_app.SysArgs).ListAsScheduleLogsByScheduleProcessId(schedule.ScheduleProcessId, Date.Now)
        Assert.Equal({"Process completed"}, logs.Select(Function(l) l.Information))
        ' Waits up to five seconds for the sink to finish and hand back the message text.
        Assert.True(received.Wait(TimeSpan.FromSeconds(5)))
        Assert.Contains("To: grower@packhouse.test", received.Result)
        Assert.Contains("Subject: App log by e-mail", received.Result)
        ' The attachment name is applog, an underscore, six digits, an underscore, six digits and
        ' .csv, with or without a quote before it.
        Assert.Matches("filename=""?applog_\d{6}_\d{6}\.csv", received.Result)
    End Sub

End Class
