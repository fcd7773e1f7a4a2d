' Collects timestamped log lines in a StringBuilder and times the run and its sub-steps with a
' CodeBlockTimeTracker. StartLogging replaces both the buffer and the tracker, writes START and an
' opening message, then starts the overall timer. StartSubStep and StopSubStep bracket named steps
' and log their accumulated times. StopLogging stops the timer, optionally appends the total and
' slowest step, and writes END; the text can then be read back or saved to a file.
Imports System.Text

Namespace Logging

    Public Class InMemoryLogger

        Private mLogStream As StringBuilder
        Private mCodeBlockTimer As CodeBlockTimeTracker

        Public ReadOnly Property LogStream As StringBuilder
            Get
                Return mLogStream
            End Get
        End Property

        Public ReadOnly Property CodeBlockTimer As CodeBlockTimeTracker
            Get
                Return mCodeBlockTimer
            End Get
        End Property

        Public Sub New()
            WriteMetricsOnStopLogging = True
            ' Placeholder 0 is the current time in general short form, and placeholder 1 is the
            ' message.
            MessageFormat = "{0:g} : {1}"
            NewCommon()
        End Sub

        Private Sub NewCommon()
            mLogStream = New StringBuilder()
            ' A new tracker is made on each StartLogging, so references taken earlier through
            ' CodeBlockTimer keep the old one.
            mCodeBlockTimer = New CodeBlockTimeTracker("LogTimer")
        End Sub

#Region " Start/ Stop Logging "

        Public Sub StartLogging(initialMessage As String)
            ' Clears any earlier log text and timings before writing START.
            NewCommon()
            WriteMessageNoFormat("START")

            If initialMessage = "" Then initialMessage = "Log Started"

            WriteMessage(initialMessage)
            ' The timer starts after the opening lines, and StartTimer also clears any step totals
            ' recorded before it.
            CodeBlockTimer.StartTimer()
        End Sub
        Public Sub StartLogging()
            StartLogging("")
        End Sub

        Public Sub StopLogging(endMessage As String)
            ' Stopped first so that writing the end message and metrics is not counted in the
            ' total time.
            CodeBlockTimer.StopTimer()

            If endMessage <> "" Then
                WriteMessage(endMessage)
            End If

            If WriteMetricsOnStopLogging Then
                WriteMetrics()
            End If

            WriteMessageNoFormat("END")

        End Sub
        Public Sub StopLogging()
            StopLogging("")
        End Sub

        Public Property WriteMetricsOnStopLogging As Boolean

        Private Sub WriteMetrics()

            WriteMessageNoFormat("Total Time: " & CodeBlockTimer.ToString())
            WriteMessageNoFormat("Slowest step was: " & CodeBlockTimer.SlowestCallToString())

        End Sub

        Public ReadOnly Property TotalExecutionTimeInSeconds As Double
            Get
                Return CodeBlockTimer.TotalExecutionTimeInSeconds
            End Get
        End Property

#End Region


        Public Sub StartSubStep(stepName As String)
            StartSubStep(stepName, "")
        End Sub
        Public Sub StartSubStep(stepName As String, message As String)

            WriteMessage("<< START '" & stepName & "'")
            If message <> "" Then
                WriteMessage(message)
            End If

            CodeBlockTimer.StartWorkStep(stepName)

        End Sub

        Public Sub StopSubStep(stepName As String, message As String)

            ' The time logged below is the step's total across all its start/stop pairs, not only
            ' this run.
            CodeBlockTimer.StopWorkStep(stepName)
            If message <> "" Then
                WriteMessage(message)
            End If

            WriteMessage(">> STOP '" & stepName & "' : " & CodeBlockTimer.GetWorkStepTimeAsDisplayString(stepName))

        End Sub

        Public Sub StopSubStep(stepName As String)
            StopSubStep(stepName, "")
        End Sub

        Public Function GetLogMessage() As String
            Return LogStream.ToString()
        End Function

        Public Function SaveToFile(fileName As String) As Interfaces.IMethodResult
            Try
                ' False overwrites an existing file; any failure is returned in the result instead
                ' of being thrown.
                My.Computer.FileSystem.WriteAllText(fileName, GetLogMessage(), False)
            Catch ex As Exception
                Return New MethodResult("Error Saving Log File to " & fileName & " : " & ex.Message, ex)
            End Try

            Return New MethodResult(Interfaces.IMethodResult.MethodResultStatus.Success)
        End Function

        Public Property MessageFormat As String

        Public Sub WriteMessage(message As String)
            WriteMessage(message, MessageFormat)
        End Sub

        ''' <summary>
        ''' Uses the given format instead of the MessageFormat property, with the same two
        ''' placeholders.
        ''' </summary>
        Public Sub WriteMessage(message As String, messageFormat As String)
            LogStream.AppendLine(String.Format(messageFormat, DateTime.Now, message))
        End Sub

        Public Sub WriteMessageNoFormat(message As String)
            LogStream.AppendLine(message)
        End Sub

    End Class

End Namespace
