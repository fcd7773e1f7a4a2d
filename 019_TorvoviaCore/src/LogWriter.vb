' Writes a plain-text log to a new file whose name carries the minute it was created. Both
' constructors go through NewCommon, which ensures the folder exists, opens one writer and writes
' a header. Writeline appends through that writer. CloseLog writes a footer and closes it, so it
' must be the last call.
Imports System.IO

Public Class LogWriter

    Private sw As StreamWriter
    Private mszLogFileName As String
    Private mszLastLogLine As String
    Private mszStartUpPath As String

#Region "Properties"

    Public ReadOnly Property FullLogFileName() As String
        Get
            Return mszLogFileName
        End Get
    End Property

#End Region

#Region "Constructors"

    Public Sub New(logNameSuffix As String, logFileFolder As String)
        NewCommon(logNameSuffix, logFileFolder, False)
    End Sub

    Public Sub New(logNameSuffix As String, logFileFolder As String, createFolderIfNoneExists As Boolean)
        NewCommon(logNameSuffix, logFileFolder, createFolderIfNoneExists)
    End Sub

    Private Sub NewCommon(logNameSuffix As String, logFileFolder As String, createFolderIfNoneExists As Boolean)

        ' Check that the folder exists, and if not then either create it or throw exception
        If (Not Directory.Exists(logFileFolder)) Then
            If (createFolderIfNoneExists) Then
                Directory.CreateDirectory(logFileFolder)
            Else
                Throw New SystemException("Log File folder does not exist: " & vbCrLf & logFileFolder)
            End If
        End If

        ' Create a full pathname for the log file.
        mszLogFileName = Path.Combine(logFileFolder, logNameSuffix & "_" & Format(System.DateTime.Now, "yyyyMMddHHmm") & ".log")

        ' create a log file and add log messages.

        sw = File.CreateText(mszLogFileName)

        ' create a log file and add log messages.
        Writeline("Log started: " & Now.ToLongDateString & "  " & Now.ToLongTimeString, True)
        Writeline(" ", True)

    End Sub

#End Region

    Public Sub Writeline(ByVal szLogLine As String, Optional ByVal LineNotTimed As Boolean = False)
        ' Compares the raw text rather than the timestamped line, so a message repeated back to
        ' back is written once even if seconds apart.
        If (mszLastLogLine = szLogLine) Then Exit Sub
        If (LineNotTimed) Then
            sw.WriteLine(szLogLine)
        Else
            sw.WriteLine(Format(Now(), "HH:mm:ss") & " : " & szLogLine)
        End If
        mszLastLogLine = szLogLine
    End Sub

    ''' <summary>
    ''' Any exception from writing, flushing or closing is swallowed.
    ''' </summary>
    Public Sub CloseLog()
        Try
            Writeline(vbCrLf & "Log Ended: " & Now.ToLongDateString & "  " & Now.ToLongTimeString, True)
            sw.Flush()
            sw.Close()
        Catch
        End Try
    End Sub

End Class
