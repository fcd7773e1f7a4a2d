' Writes timestamped TCP/IP print error messages to a file, but only while the session cache
' enables this logging. LogMessage appends a newline and dispatches by message type.
' LogErrorMessage then hands the text to sysArgs.LogErrorToFile with the session cache's file
' path.
Imports Torvovia.Interfaces
Imports System.Data.SqlClient
Imports System.Net.Sockets
Public Class TcpIpPrintLogger
    Public Enum MessageType
        ErrorMessage
    End Enum
    Public Const ErrorLogFileName As String = "TcpIpPrintErrorLog.txt"
    Public Shared Sub LogMessage(sysArgs As ISystemArguments,
                                 message As String,
                                 Optional messageType As MessageType = MessageType.ErrorMessage)

        ' Checked before any formatting, so disabled logging does no work.
        If Not Application.SessionCache.EnableTcpIpPrintLogging Then
            Return
        End If

        Dim messageString As String = $"{message}{vbNewLine}"

        ' Any exception from logging is swallowed, so a logging failure never interrupts the
        ' caller.
        Try
            Select Case messageType
                Case TcpIpPrintLogger.MessageType.ErrorMessage
                    LogErrorMessage(sysArgs, messageString)
            End Select
        Catch ex As Exception
        End Try
    End Sub
    Private Shared Sub LogErrorMessage(sysArgs As ISystemArguments, message As String)

        ' The prefix is day-first with a 24-hour clock, for example "dd/MM/yyyy HH:mm:ss",
        ' followed by a space and the message.
        sysArgs.LogErrorToFile(
            Application.SessionCache.TcpIpPrintErrorLogFullFilePath,
            True,
            $"{Now.ToString("dd/MM/yyyy HH:mm:ss")} {message}")

    End Sub
End Class
