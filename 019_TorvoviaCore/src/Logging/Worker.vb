' Runs an IJob and keeps what it reports in an in-memory logger, which is saved through AppLog
' when the job ends. DoWork drives the sequence: it fills LogKey and LogType from the job if blank
' and starts the logger. It then optionally opens the object-event cache, runs the job with
' failures turned into its WorkResult, commits the cache, records the result, stops and saves the
' log, and releases the job. The job's WithEvents handlers forward progress and messages to this
' class's events and to the log. Every log write checks LoggingMode, and the logger only exists
' after StartLogging.
Imports Torvovia.Interfaces

Namespace Logging

Public Class Worker

    Public Event ProgressChanged(message As String, progress As Integer)
    Public Event LogChanged(message As String)

    ''' <summary>
    ''' WithEvents ties the Handles methods below to this job; clearing the field at the end of
    ''' DoWork also detaches them.
    ''' </summary>
    Private WithEvents mJob As IJob

    Private _LogType As String
    Public Property LogType() As String
        Get
            Return _LogType
        End Get
        Set(ByVal value As String)
            _LogType = value
        End Set
    End Property

    Private _LogKey As String
    Public Property LogKey() As String
        Get
            Return _LogKey
        End Get
        Set(ByVal value As String)
            _LogKey = value
        End Set
    End Property

    Private _LogFileName As String
    Public Property LogFileName() As String
        Get
            Return _LogFileName
        End Get
        Set(ByVal value As String)
            _LogFileName = value
        End Set
    End Property


    Private _LoggingMode As LoggingModeIndex
    ''' <summary>
    ''' Off is 0 and WriteToDatabase takes 1; SaveLog acts only on WriteToDatabase.
    ''' </summary>
    Enum LoggingModeIndex
        Off = 0

        WriteToDatabase
    End Enum
    Public Property LoggingMode() As LoggingModeIndex
        Get
            Return _LoggingMode
        End Get
        Set(ByVal value As LoggingModeIndex)
            _LoggingMode = value
        End Set
    End Property

    ''' <summary>
    ''' Will write each progress message to the log
    ''' </summary>
    ''' <remarks>Great to true to see progress messages in Action Logs</remarks>
    Private _OptionLogProgressMessages As Boolean = True
    Public Property OptionLogProgressMessages() As Boolean
        Get
            Return _OptionLogProgressMessages
        End Get
        Set(ByVal value As Boolean)
            _OptionLogProgressMessages = value
        End Set
    End Property

    ''' <summary>
    ''' Returns status text instead of throwing when logging is off or has not started yet.
    ''' </summary>
    Public Function GetCurrentLogText() As String

        If LoggingMode.Equals(LoggingModeIndex.Off) Then
            Return "Logging is Off."
        Else
            If Log Is Nothing Then
                Return "Log is nothing"
            Else
                Return Log.GetLogMessage
            End If
        End If
    End Function

    Public Sub New(ByVal oJob As IJob)
        mJob = oJob
        ' Takes the default mode from the application registry setting; the other constructor lets
        ' the caller choose it.
        LoggingMode = CoreRegistry.AppReg.TorvoviaCore_DefaultAppLogMode
    End Sub

    Public Sub New(ByVal oJob As IJob, ByVal loggingMode As LoggingModeIndex)
        mJob = oJob
        Me.LoggingMode = loggingMode

    End Sub

    Public Sub DoWork()
        DoWork(True)
    End Sub

    ''' <summary>
    ''' Runs once per instance: mJob is cleared at the end, so a second call would fail on
    ''' mJob.JobName. Passing False skips both the cache start and the commit.
    ''' </summary>
    Public Sub DoWork(cacheObjectEvents As Boolean)
        If LogKey = "" Then
            LogKey = mJob.JobName
        End If
        If LogType = "" Then
            LogType = mJob.LogType
        End If

        StartLogging()

        ' An exception from starting the cache lands in the same catch, so the job is skipped but
        ' still gets a failure WorkResult.
        Try
            If cacheObjectEvents Then
                Me.CacheObjectEvents()
            End If
            mJob.DoWork()
        Catch ex As Exception
            WriteMessage("UnHandled Exception in Job.DoWork: " & ex.Message)
            WriteMessageNoFormat(ex.StackTrace)
            mJob.WorkResult = New MethodResult(ex)
        End Try
        ' Runs even when the job failed, so events cached before the failure are still committed;
        ' this catch only sees errors that escape CommitObjectEvents' own handler.
        Try
            If cacheObjectEvents Then
                CommitObjectEvents()
            End If
        Catch ex As Exception
            WriteMessage("Error in CommitObjectEvents: " & ex.Message & vbCrLf & ex.StackTrace)
        End Try

        ' The job or the catch above normally sets WorkResult; if it is unset, "Nothing" is
        ' written instead.
        WriteMessage("Result = " & If(mJob.WorkResult Is Nothing, "Nothing", mJob.WorkResult.ToString()))
        ' Stopping comes before saving so the execution time covers the finished run; SaveLog
        ' still reads mJob, which is cleared only afterwards.
        StopLogging()
        SaveLog()

        mJob = Nothing
    End Sub

    Public Sub CancelWork()
        If mJob IsNot Nothing Then
            mJob.CancelWork()
        End If
    End Sub

    Private Sub CacheObjectEvents()
        mJob.SysArgs.ObjectEvents.CacheStart()
    End Sub
    ''' <summary>
    ''' On a failed commit the cache is dropped so no partly committed set is left pending.
    ''' </summary>
    Private Sub CommitObjectEvents()
        Try
            WriteMessage("Committing Object Events")
            mJob.SysArgs.ObjectEvents.CacheObjectTypeCommit()
        Catch ex As Exception
            mJob.SysArgs.ObjectEvents.CacheDrop()
            WriteMessage("Error Committing Object Events: " & ex.Message)
            WriteMessageNoFormat(ex.StackTrace)
        End Try

    End Sub

    Private Sub mJob_LogSubStep(stepName As String, starting As Boolean, optionalMessage As String) Handles mJob.LogSubStep
        If Not LoggingMode.Equals(LoggingModeIndex.Off) Then
            LogSubStep(stepName, starting, optionalMessage)
        End If
    End Sub

    ''' <summary>
    ''' ProgressChanged is raised whatever LoggingMode is; only the log copy depends on it. A
    ''' negative progress leaves out the percentage: ("Loading", 45) is logged as "Loading 45%",
    ''' ("Loading", -1) as "Loading".
    ''' </summary>
    Private Sub mJob_ProgressChanged(message As String, progress As Integer) Handles mJob.ProgressChanged
        RaiseEvent ProgressChanged(message, progress)
        If Me.OptionLogProgressMessages Then
            Dim s As String = message
            If progress >= 0 Then
                s &= " " & progress.ToString & "%"
            End If
            mJob_WriteLogMessage(s)
        End If
    End Sub

    ''' <summary>
    ''' LogChanged is raised only when logging is on, since it relies on Log.MessageFormat.
    ''' </summary>
    Private Sub mJob_WriteLogMessage(message As String) Handles mJob.WriteLogMessage
        If Not LoggingMode.Equals(LoggingModeIndex.Off) Then
            Me.WriteMessage(message)
            ' MessageFormat is the format string ({0} time, {1} message), so braces in a message
            ' are plain text.
            RaiseEvent LogChanged(String.Format(Log.MessageFormat, DateTime.Now, message))
        End If
    End Sub

#Region " Can Handle Null Job Logging "

    ''' <summary>
    ''' These helpers need StartLogging to have created Log whenever LoggingMode is not Off, because
    ''' they use it without a Nothing check.
    ''' </summary>
    Private Sub LogSubStep(stepName As String, starting As Boolean, optionalMessage As String)
        If Not LoggingMode.Equals(LoggingModeIndex.Off) Then
            If starting Then
                Log.StartSubStep(stepName, optionalMessage)
            Else
                Log.StopSubStep(stepName, optionalMessage)
            End If
        End If
    End Sub
    Private Sub WriteMessageNoFormat(message As String)
        If Not LoggingMode.Equals(LoggingModeIndex.Off) Then
            Log.WriteMessageNoFormat(message)
        End If
    End Sub
    Private Sub WriteMessage(message As String)
        If Not LoggingMode.Equals(LoggingModeIndex.Off) Then
            Log.WriteMessage(message)
        End If
    End Sub


#End Region

    ''' <summary>
    ''' Created on the first StartLogging and reused afterwards; stays Nothing while LoggingMode is
    ''' Off.
    ''' </summary>
    Private Property Log As InMemoryLogger

    Private Sub StartLogging()
        If LoggingMode.Equals(LoggingModeIndex.Off) Then Exit Sub
        ' A logger whose CodeBlockTimer is already running is left alone, so a second start does
        ' not restart it.
        If IsLogging = False Then
            If Log Is Nothing Then
                Log = New InMemoryLogger
            End If
            Log.StartLogging()
        End If
    End Sub
    Private Sub StopLogging()
        If LoggingMode.Equals(LoggingModeIndex.Off) Then Exit Sub
        If Not Log Is Nothing Then
            Log.StopLogging()
        End If
    End Sub
    Private ReadOnly Property IsLogging() As Boolean
        Get
            Return Not Log Is Nothing AndAlso Log.CodeBlockTimer.IsRunning
        End Get
    End Property

    Private _SendMessageId As Integer
    ''' <summary>
    ''' Messages sent by this app from UI.Message.SendMessageID, so this log can be linked back to this message
    ''' </summary>
    Public Property SendMessageId() As Integer
        Get
            Return _SendMessageId
        End Get
        Set(ByVal value As Integer)
            _SendMessageId = value
        End Set
    End Property

    Private Sub SaveLog()
        If LoggingMode.Equals(LoggingModeIndex.Off) Then Exit Sub

        'If not already stopped, then stop it...
        If IsLogging Then
            StopLogging()
        End If

        ' Any mode other than WriteToDatabase saves nothing.
        Select Case LoggingMode
            Case LoggingModeIndex.WriteToDatabase
                ' Without a result the log is saved unflagged; otherwise it is flagged whenever
                ' the result is anything but Successful.
                If mJob Is Nothing OrElse mJob.WorkResult Is Nothing Then
                    SaveLogToDatabase(LogType, LogKey, Log, SendMessageId)
                Else
                    SaveLogToDatabase(LogType, LogKey, Log, Not mJob.WorkResult.Result.Equals(IMethodResult.MethodResultStatus.Successful), SendMessageId)
                End If

        End Select

    End Sub

    Public Shared Function CreateLogger() As InMemoryLogger
        Return New InMemoryLogger
    End Function
    Public Shared Sub SaveLogToFile(fileName As String, log As InMemoryLogger)
        ' Overwrites any existing file with the full log text.
        My.Computer.FileSystem.WriteAllText(fileName, log.GetLogMessage, False)
    End Sub
    ''' <summary>
    ''' Every public overload funnels into the private one, with flagged defaulting to False and
    ''' sendMessageId to 0; only the Async-named overloads pass True.
    ''' </summary>
    Public Shared Sub SaveLogToDatabase(logType As String, logKey As String, log As InMemoryLogger)
        SaveLogToDatabase(False, logType, logKey, log, False, 0)
    End Sub
    Public Shared Sub SaveLogToDatabase(logType As String, logKey As String, log As InMemoryLogger, sendMessageId As Integer)
        SaveLogToDatabase(False, logType, logKey, log, False, sendMessageId)
    End Sub
    Public Shared Sub SaveLogToDatabase(logType As String, logKey As String, log As InMemoryLogger, flagged As Boolean)
        SaveLogToDatabase(False, logType, logKey, log, flagged, 0)
    End Sub
    Public Shared Sub SaveLogToDatabase(logType As String, logKey As String, log As InMemoryLogger, flagged As Boolean, sendMessageId As Integer)
        SaveLogToDatabase(False, logType, logKey, log, flagged, sendMessageId)
    End Sub
    Public Shared Sub SaveLogToDatabaseAsync(logType As String, logKey As String, log As InMemoryLogger, flagged As Boolean)
        SaveLogToDatabase(True, logType, logKey, log, flagged, 0)
    End Sub
    Public Shared Sub SaveLogToDatabaseAsync(logType As String, logKey As String, log As InMemoryLogger, flagged As Boolean, sendMessageId As Integer)
        SaveLogToDatabase(True, logType, logKey, log, flagged, sendMessageId)
    End Sub
    ''' <summary>
    ''' The synchronous path checks AppLog's result and reports a failure to Trace instead of
    ''' throwing; the async path has no such check here.
    ''' </summary>
    Private Shared Sub SaveLogToDatabase(async As Boolean, logType As String, logKey As String, log As InMemoryLogger, flagged As Boolean, sendMessageId As Integer)
        If async Then
            AppLog.WriteAppLogAsync(logType, logKey, log.GetLogMessage, log.TotalExecutionTimeInSeconds, flagged, sendMessageId)
        Else
            Dim result = AppLog.WriteAppLog(logType, logKey, log.GetLogMessage, log.TotalExecutionTimeInSeconds, flagged, sendMessageId)
            If Not result.Result = IMethodResult.MethodResultStatus.Successful Then
                Trace.WriteLine("Failed to save log to database: " & result.ToString)
            End If
        End If
    End Sub

    Private _LastAppLogMessageId As Integer
    ''' <summary>
    ''' Message ID for the Log
    ''' </summary>
    ''' <remarks>Can be used to reference this log from an email for example - see UI.Message.SendMessageID</remarks>
    Public ReadOnly Property LastAppLogMessageId() As Integer
        Get
            Return _LastAppLogMessageId
        End Get
    End Property

End Class

End Namespace
