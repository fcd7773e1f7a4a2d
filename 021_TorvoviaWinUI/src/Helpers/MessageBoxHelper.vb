' Wraps the DevExpress XtraMessageBox and the Visual Basic InputBox so that text passes through
' the application's translator before it is shown. Exception reports are handed on to the shared
' system arguments. SysArgs must be assigned before the wrappers can translate or report. Until
' then, dialogs show the untranslated text and the exception overloads show nothing. The info,
' warning and plain error wrappers all funnel into the five-argument MessageBoxShow with an OK
' button and a fixed icon.
Imports DevExpress.XtraEditors

Namespace Helpers

    Public Class MessageBoxHelper
        ''' <summary>
        ''' Shared by every caller in the process, so one assignment at startup serves all dialogs.
        ''' </summary>
        Private Shared _SysArgs As Torvovia.Interfaces.ISystemArguments
        Public Shared Property SysArgs() As Torvovia.Interfaces.ISystemArguments
            Get
                Return _SysArgs
            End Get
            Set(ByVal Value As Torvovia.Interfaces.ISystemArguments)
                _SysArgs = Value
            End Set
        End Property

        Public Shared Sub MessageBoxShowInfo(text As String, Optional caption As String = "")
            MessageBoxShow(text, caption, MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Sub

        Public Shared Sub MessageBoxShowWarn(text As String, Optional caption As String = "")
            MessageBoxShow(text, caption, MessageBoxButtons.OK, MessageBoxIcon.Warning)
        End Sub

        ''' <summary>
        ''' Passes an empty message and sendToLog False, so the exception reaches ShowErr without
        ''' being logged.
        ''' </summary>
        Public Shared Sub MessageBoxShowErr(ex As Exception, Optional sender As Object = Nothing)
            MessageBoxShowErr(String.Empty, ex, sender, False)
        End Sub

        ''' <summary>
        ''' Goes through the translated message box rather than ShowErr, so unlike the exception
        ''' overloads it still shows a dialog when SysArgs is not set.
        ''' </summary>
        Public Shared Sub MessageBoxShowErr(text As String, Optional caption As String = "")
            MessageBoxShow(text, caption, MessageBoxButtons.OK, MessageBoxIcon.Error, MessageBoxDefaultButton.Button1)
        End Sub

        Public Shared Sub MessageBoxShowErr(message As String, ex As Exception)
            MessageBoxShowErr(message, ex, Nothing, False)
        End Sub

        Public Shared Sub MessageBoxShowErr(message As String, ex As Exception, sender As Object, sendToLog As Boolean)
            ' Both SysArgs and CoreWinApp must be present; otherwise the call returns without
            ' showing or logging anything.
            If SysArgs IsNot Nothing AndAlso SysArgs.CoreWinApp IsNot Nothing Then
                SysArgs.ShowErr(sender, message, ex, sendToLog)
            End If
        End Sub

        Public Shared Function MessageBoxShow( _
          text As String, _
          caption As String, _
          buttons As MessageBoxButtons, _
          icon As MessageBoxIcon) As DialogResult

            Return MessageBoxShow(text, caption, buttons, icon, MessageBoxDefaultButton.Button1)
        End Function

        Public Shared Function MessageBoxShow( _
          text As String, _
          caption As String, _
          buttons As MessageBoxButtons, _
          icon As MessageBoxIcon, _
          defaultButton As MessageBoxDefaultButton) As DialogResult

            ' Translation runs only when a CoreApp exists and its translator is enabled. Any
            ' exception from the translator is swallowed, so the dialog still appears with the
            ' original text.
            If SysArgs IsNot Nothing AndAlso SysArgs.CoreApp IsNot Nothing Then
                Try
                    With SysArgs.CoreApp.Translator
                        If .Enabled Then
                            text = .GetTextTranslation(text)
                            caption = .GetTextTranslation(caption)
                        End If
                    End With
                Catch
                End Try
            End If
            ' Returns the button the user pressed; the OK-only wrappers above discard it.
            Return XtraMessageBox.Show(text, caption, buttons, icon, defaultButton)
        End Function

        Public Shared Function InputBoxShow(prompt As String, Optional title As String = "", Optional defaultResponse As String = "", Optional xPos As Integer = -1, Optional yPos As Integer = -1) As String

            ' The default response is translated too, so a prefilled value appears in the same
            ' language as the prompt.
            If SysArgs IsNot Nothing AndAlso SysArgs.CoreApp IsNot Nothing Then
                Try
                    With SysArgs.CoreApp.Translator
                        If .Enabled Then
                            prompt = .GetTextTranslation(prompt)
                            title = .GetTextTranslation(title)
                            defaultResponse = .GetTextTranslation(defaultResponse)
                        End If
                    End With
                Catch
                End Try
            End If

            ' With the default position of -1 for both coordinates, the Visual Basic InputBox
            ' centres itself. It returns an empty string when the user cancels.
            Return InputBox(prompt, title, defaultResponse, xPos, yPos)
        End Function

    End Class

End Namespace
