' Measures one overall run with StartTimer and StopTimer and accumulates named work-step durations
' in seconds. StartWorkStep records a start time in one table, and StopWorkStep adds the elapsed
' interval into a second table of totals; AddTime can also add durations directly. Totals can be
' read per step, formatted as text, exported as a DataTable or scanned for the largest. StartTimer
' clears both tables, so steps have to be started after it.
Imports System.Data

Namespace Logging

    Public Class CodeBlockTimeTracker

        Public Property TimerName As String

        Private mTotalStart As DateTime
        Private mTotalEnd As DateTime
        ''' <summary>
        ''' Step name to accumulated seconds as Double; entries only grow by addition until a reset.
        ''' </summary>
        Private mTimerData As Hashtable
        ''' <summary>
        ''' Step name to the start time of its most recent StartWorkStep.
        ''' </summary>
        Private mWorkStepTimer As Hashtable


        Public Sub New(timerName As String)
            Me.TimerName = timerName

            'Initialise
            NewCommon()

        End Sub

        Private Sub NewCommon()
            mTimerData = New Hashtable()
            mWorkStepTimer = New Hashtable()
            mTotalStart = DateTime.MinValue
            mTotalEnd = DateTime.MinValue

        End Sub


        Public Sub Reset()
            NewCommon()
        End Sub


        Public Sub StartTimer()
            Reset()
            mTotalStart = Now
        End Sub

        Public Sub StopTimer()
            mTotalEnd = Now
        End Sub

        Public ReadOnly Property IsRunning() As Boolean
            Get
                ' True until StopTimer records an end time after the last reset.
                Return mTotalEnd = DateTime.MinValue
            End Get
        End Property

        Public Overrides Function ToString() As String
            Return FormatTimeSpan(mTotalEnd.Subtract(mTotalStart))
        End Function

        Public ReadOnly Property TotalExecutionTimeInSeconds() As Double
            Get
                Dim dur As TimeSpan = mTotalEnd.Subtract(mTotalStart)
                Return dur.TotalSeconds
            End Get
        End Property


        Public ReadOnly Property TotalExecutionTime() As TimeSpan
            Get
                Return mTotalEnd.Subtract(mTotalStart)
            End Get
        End Property


        ''' <summary>
        ''' Example: 90 seconds gives "1 mins 30 seconds"; exactly 60 seconds is not over one minute
        ''' and gives "60 seconds"; 2 h 5 m 3.045 s gives "2 hours 5 mins 3.045 seconds".
        ''' </summary>
        Public Shared Function FormatTimeSpan(ts As TimeSpan) As String

            If ts.TotalHours > 1 Then
                Return Math.Floor(ts.TotalHours).ToString & " hours " & ts.Minutes.ToString & " mins " & ts.Seconds.ToString & "." & ts.Milliseconds.ToString("000") & " seconds"
            End If

            If ts.TotalMinutes > 1 Then
                ' Subtracting only the Minutes component leaves the seconds and fractions under a
                ' minute, rounded to two places.
                Return ts.Minutes.ToString & " mins " & (Math.Round(ts.TotalSeconds - (ts.Minutes * 60D), 2)).ToString & " seconds"
            End If

            'Must be in seconds
            Return (Math.Round(ts.TotalSeconds, 2)).ToString & " seconds"

        End Function


        Public Sub StartWorkStep(workStep As String)

            If mWorkStepTimer.ContainsKey(workStep) = False Then
                mWorkStepTimer.Add(workStep, Now)
            End If

            ' Calling again for a step that is already running restarts it from now and discards
            ' the earlier start.
            mWorkStepTimer.Item(workStep) = Now

        End Sub


        Public Sub StopWorkStep(workStep As String)
            Dim stopTime As DateTime = Now
            ' Reads the step's last start time; the interval is added to its total, so repeated
            ' start/stop pairs sum, e.g. 1.5 s then 2.25 s give 3.75 s.
            Dim startTime As DateTime = CDate(mWorkStepTimer.Item(workStep))
            AddTime(workStep, startTime, stopTime)
        End Sub

        Public Sub AddTime(workStep As String, startTime As DateTime, endTime As DateTime)

            Dim dur As TimeSpan = endTime.Subtract(startTime)
            AddTime(workStep, dur.TotalSeconds)

        End Sub

        Public Sub AddTime(workStep As String, timeInSeconds As Double)

            If mTimerData.ContainsKey(workStep) = False Then
                ' Seeds a new step at 0.0 so the addition below works the same for first and later
                ' calls.
                mTimerData.Add(workStep, 0.0)
            End If

            mTimerData.Item(workStep) = CDbl(mTimerData.Item(workStep)) + timeInSeconds

        End Sub

        Public Function GetWorkStepTimeInSeconds(workStep As String) As Double

            If mTimerData.ContainsKey(workStep) = False Then
                Return 0.0
            End If

            Return CDbl(mTimerData.Item(workStep))

        End Function


        Public Function GetWorkStepTimeAsDisplayString(workStep As String) As String

            Dim steptime As Double = GetWorkStepTimeInSeconds(workStep)

            ' Unknown steps and zero totals return this fixed text instead of going through
            ' FormatTimeSpan.
            If steptime = 0 Then
                Return "0 Seconds"
            End If

            Dim ts As TimeSpan = TimeSpan.FromSeconds(steptime)
            Return FormatTimeSpan(ts)

        End Function

        Public Function ToDataTable() As DataTable
            Dim dt As New DataTable("CodeBlockTimer")

            With dt.Columns
                ' Column names come from the FieldNames properties at call time; the empty third
                ' argument is the column expression.
                .Add(FieldNames_WorkStep, GetType(String), "")
                .Add(FieldNames_TimeInSeconds, GetType(Double), "")
            End With

            ' Rows follow Hashtable key order, which is not the order in which steps were added.
            For Each workStep As String In mTimerData.Keys
                dt.Rows.Add(workStep, CDbl(mTimerData.Item(workStep)))
            Next

            ' Marks the added rows unchanged so the returned table has no pending row state.
            dt.AcceptChanges()
            Return dt

        End Function

        Public Property FieldNames_WorkStep As String = "WorkStep"
        Public Property FieldNames_TimeInSeconds As String = "TimeInSeconds"

        Public Function GetSlowestTime() As Double
            ' Starting at 0 means an empty table, or one whose totals are all zero or less,
            ' returns 0.
            Dim highestSoFar As Double = 0

            For Each workStep As String In mTimerData.Keys
                'has this been updated?
                If CDbl(mTimerData.Item(workStep)) > highestSoFar Then
                    highestSoFar = CDbl(mTimerData.Item(workStep))
                End If
            Next

            Return highestSoFar
        End Function


        Public Function SlowestCallToString() As String

            Dim highestSoFar As Double = 0
            ' With no positive total the result is "n/a 0.00 Seconds"; on ties the first key seen
            ' is kept.
            Dim highestStepSoFar As String = "n/a"

            For Each aWorkStep As String In mTimerData.Keys
                'has this been updated?
                If CDbl(mTimerData.Item(aWorkStep)) > highestSoFar Then
                    highestSoFar = CDbl(mTimerData.Item(aWorkStep))
                    highestStepSoFar = aWorkStep
                End If
            Next

            Return highestStepSoFar & " " & highestSoFar.ToString("f2") & " Seconds"

        End Function


    End Class


End Namespace
