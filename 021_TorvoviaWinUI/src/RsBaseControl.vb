''' <summary>
''' Base user control that gives derived controls a set of shared helpers. A shared system-arguments
''' object is assigned once for all instances, and translation and object walking reach the core
''' application through it. Other helpers find a child control by name, map a boolean to layout
''' visibility, and send message, error and input boxes to the helper class. WalkObject and
''' TranslateText do nothing or return their input while the shared arguments are unset, so that
''' property must be assigned before they have any effect. Every message box overload ends in the
''' five-argument form, which uses the first button as the default.
''' </summary>
Public Class RsBaseControl
    Inherits DevExpress.XtraEditors.XtraUserControl

    ''' <summary>
    ''' Shared by every instance and every subclass, so assigning it once affects all controls; it
    ''' stays Nothing until something sets it.
    ''' </summary>
    Public Shared Property BaseControlSysArgs As Interfaces.ISystemArguments

    Public Sub WalkObject(sender As Object)
        ' Without the shared arguments there is nothing to walk with, so the call returns quietly
        ' instead of throwing.
        If BaseControlSysArgs Is Nothing Then Exit Sub

        BaseControlSysArgs.CoreApp.ObjectWalker.WalkTranslation(sender)
    End Sub

    ''' <summary>
    ''' Depth-first and pre-order: each child is compared before its own descendants, and the first
    ''' match in Controls order wins. If a panel's grandchild and a later sibling share a name, the
    ''' grandchild is returned. The root itself is never compared, and Nothing means no match
    ''' anywhere below it.
    ''' </summary>
    Public Function FindControlByName(root As Control, name As String) As Control
        'https://stackoverflow.com/questions/13536470/how-to-get-a-control-by-its-name-in-vb-net/13536610

        If root Is Nothing Then
            ' The recursion only passes existing children, so this guard matters only for the
            ' first call.
            Throw New ArgumentNullException("root")
        End If

        For Each c As Control In root.Controls
            If c.Name = name Then
                Return c
            End If

            Dim ctr As Control = FindControlByName(c, name)

            If ctr IsNot Nothing Then
                Return ctr
            End If
        Next

        Return Nothing
    End Function

    Public Function TranslateText(ByVal value As String) As String
        ' Translation applies only when the shared arguments are set and the translator is
        ' enabled; otherwise the text comes back unchanged.
        If BaseControlSysArgs IsNot Nothing AndAlso BaseControlSysArgs.CoreApp.Translator.Enabled Then
            Return BaseControlSysArgs.CoreApp.Translator.TranslateText(value)
        End If
        Return value
    End Function

    Public Function BooleanToLayoutVisibility(value As Boolean) As DevExpress.XtraLayout.Utils.LayoutVisibility
        ' Only Always and Never are ever produced; other layout visibility values cannot come out
        ' of this mapping.
        If value = True Then
            Return DevExpress.XtraLayout.Utils.LayoutVisibility.Always
        Else
            Return DevExpress.XtraLayout.Utils.LayoutVisibility.Never
        End If
    End Function

    Public Sub MessageBoxShowInfo(ByVal text As String, Optional ByVal caption As String = "")
        MessageBoxShow(text, caption, MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub
    Public Sub MessageBoxShowWarn(ByVal text As String, Optional ByVal caption As String = "")
        MessageBoxShow(text, caption, MessageBoxButtons.OK, MessageBoxIcon.Warning)
    End Sub

    Public Function MessageBoxShow(ByVal text As String,
                                   ByVal caption As String,
                                   ByVal buttons As MessageBoxButtons,
                                   ByVal icon As MessageBoxIcon
                                   ) As DialogResult
        Return MessageBoxShow(text, caption, buttons, icon, MessageBoxDefaultButton.Button1)
    End Function

    Public Function MessageBoxShow(ByVal text As String,
                                   ByVal caption As String,
                                   ByVal buttons As MessageBoxButtons,
                                   ByVal icon As MessageBoxIcon,
                                   ByVal defaultButton As MessageBoxDefaultButton
                                   ) As DialogResult
        Return Helpers.MessageBoxHelper.MessageBoxShow(text, caption, buttons, icon, defaultButton)
    End Function


    Public Sub MessageBoxShowErr(ByVal ex As Exception, Optional ByVal sender As Object = Nothing)
        ' Passes an empty message and sendToLog False, so exceptions shown through this overload
        ' are not sent to the log.
        MessageBoxShowErr(String.Empty, ex, sender, False)
    End Sub

    Public Sub MessageBoxShowErr(ByVal text As String, Optional ByVal caption As String = "")
        MessageBoxShow(text, caption, MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Sub

    Public Sub MessageBoxShowErr(ByVal result As Interfaces.IMethodResult)
        ' Only the result's ErrorMessage is shown, with an empty caption and the error icon.
        MessageBoxShowErr(result.ErrorMessage)
    End Sub

    Public Sub MessageBoxShowErr(ByVal message As String,
                                 ByVal ex As Exception)
        MessageBoxShowErr(message, ex, Nothing, False)
    End Sub
    Public Sub MessageBoxShowErr(ByVal message As String,
                                 ByVal ex As Exception,
                                 ByVal sender As Object,
                                 ByVal sendToLog As Boolean)
        Helpers.MessageBoxHelper.MessageBoxShowErr(message, ex, sender, sendToLog)
    End Sub

    Public Function InputBoxShow(ByVal prompt As String,
                                 Optional ByVal title As String = "",
                                 Optional ByVal defaultResponse As String = "",
                                 Optional ByVal xPos As Integer = -1,
                                 Optional ByVal yPos As Integer = -1
                                 ) As String
        ' The -1 defaults for xPos and yPos are passed on unchanged to the helper.
        Return Helpers.MessageBoxHelper.InputBoxShow(prompt,
                                                     title,
                                                     defaultResponse,
                                                     xPos,
                                                     yPos)
    End Function

End Class
