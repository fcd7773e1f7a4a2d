' Shows errors and may log them. Every ShowErr overload leads into the full overload; most pass
' SendToLog False and the ErrorAndLog style. The IMethodResult overload instead takes logging,
' style and message from the result. The full overload translates the message and joins it with
' the exception text. When enabled it logs, and it always ends with a modal ErrorHandlerForm. The
' constructor stores the system arguments and their CoreApp, which the full overload reads on
' every call.
Imports Torvovia.Interfaces
Imports Torvovia.Core

Public Class RenreLorError
    Implements IRenreLorError

    Private _coreApp As ISeltaRenApplication
    Private _SysArgs As ISystemArguments

#Region " IRenreLorError Members "

    Public Overloads Sub ShowErr(ByVal sender As Object, ByVal ex As Exception) Implements IRenreLorError.ShowErr

        ShowErr(sender, "", ex, False, IRenreLorError.ErrorDisplayStyle.ErrorAndLog)

    End Sub

    Public Overloads Sub ShowErr(ByVal sender As Object, ByVal Message As String) Implements IRenreLorError.ShowErr
        ShowErr(sender, Message, Nothing, False, IRenreLorError.ErrorDisplayStyle.ErrorAndLog)
    End Sub

    Public Overloads Sub ShowErr(ByVal sender As Object, ByVal Message As String, ByVal errStyle As IRenreLorError.ErrorDisplayStyle) Implements IRenreLorError.ShowErr
        ShowErr(sender, Message, Nothing, False, errStyle)
    End Sub

    Public Overloads Sub ShowErr(ByVal sender As Object, ByVal Message As String, ByVal ex As Exception) Implements IRenreLorError.ShowErr
        ShowErr(sender, Message, ex, False, IRenreLorError.ErrorDisplayStyle.ErrorAndLog)
    End Sub

    Public Overloads Sub ShowErr(ByVal sender As Object, ByVal Message As String, ByVal ex As Exception, ByVal SendToLog As Boolean) Implements IRenreLorError.ShowErr
        ShowErr(sender, Message, ex, SendToLog, IRenreLorError.ErrorDisplayStyle.ErrorAndLog)

    End Sub

    Public Overloads Sub ShowErr(ByVal sender As Object, ByVal Message As String, ByVal ex As Exception, ByVal SendToLog As Boolean, ByVal errStyle As IRenreLorError.ErrorDisplayStyle) Implements IRenreLorError.ShowErr
        If Message.Length > 0 Then
            If gRadBaseFormManager IsNot Nothing Then
                ' Translation happens only when gRadBaseFormManager exists, and the translated
                ' text is used for both the display and the log.
                Message = gRadBaseFormManager.SysArgs.CoreApp.Translator.GetTextTranslation(Message)
            End If
        End If

        Dim viewableMessage As String
        If ex Is Nothing Then
            viewableMessage = Message
        Else
            ' For example, Message "Save failed" plus an exception gives "Save failed", a new
            ' line, and then the exception text.
            viewableMessage = BaseExceptionManager.GetExceptionMessage(ex)

            If Not String.IsNullOrEmpty(Message) Then
                viewableMessage = Message & vbNewLine & viewableMessage
            End If
        End If

        If _coreApp.ErrorLoggingIsEnabled Then
            ' A call made with SendToLog False, as ShowErr(sender, ex) makes, is logged only when
            ' AutoLogExceptions is on and an exception is present.
            If SendToLog OrElse (_coreApp.AutoLogExceptions AndAlso ex IsNot Nothing) Then
                ' A logging failure is swallowed, so the dialog still appears.
                Try
                    ErrorLog.LogError(_SysArgs, Message, ex)
                Catch
                End Try
            End If
        End If

        Dim f = New ErrorHandlerForm
        ' Empty display text is passed to the dialog as Nothing.
        If Len(viewableMessage) > 0 Then
            f.ShowDialog(ex, errStyle, viewableMessage)
        Else
            f.ShowDialog(ex, errStyle, Nothing)
        End If
        f.Dispose()

    End Sub

    Sub New(ByVal sysArgs As ISystemArguments)
        _coreApp = sysArgs.CoreApp
        _SysArgs = sysArgs

    End Sub

    Public Overloads Sub ShowErr(ByVal sender As Object, ByVal result As IMethodResult) Implements IRenreLorError.ShowErr
        ' Any result that carries an exception is always logged, whenever logging is enabled.
        Dim sendToLog = result.Exception IsNot Nothing
        Dim errStyle As IRenreLorError.ErrorDisplayStyle = IRenreLorError.ErrorDisplayStyle.ErrorAndLog
        Dim errMessage As String = result.ErrorMessage

        ' Both cancellations use ErrorOnly, while Unknown and Failure use ErrorWithDetails.
        ' NotImplemented and Success keep ErrorAndLog, and every status still reaches the dialog.
        Select Case result.Result
            Case IMethodResult.MethodResultStatus.CancelledByUser, IMethodResult.MethodResultStatus.CancelledSilently
                errStyle = IRenreLorError.ErrorDisplayStyle.ErrorOnly
            Case IMethodResult.MethodResultStatus.NotImplemented
                errStyle = IRenreLorError.ErrorDisplayStyle.ErrorAndLog
            Case IMethodResult.MethodResultStatus.Unknown, IMethodResult.MethodResultStatus.Failure
                errStyle = IRenreLorError.ErrorDisplayStyle.ErrorWithDetails
            Case IMethodResult.MethodResultStatus.Success
        End Select

        ShowErr(sender, errMessage, result.Exception, sendToLog, errStyle)
    End Sub

#End Region
End Class
