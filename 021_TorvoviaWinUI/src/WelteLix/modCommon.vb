' Shared form helpers: one reads the edit value of a DevExpress editor control, and the ShowErr
' overloads show an OK warning box through MessageBoxHelper whose text is a message, an
' exception's full ToString, or both, captioned with the sender's type name when a sender is
' passed.
Imports Torvovia.WinUI.Helpers

Namespace WelteLix
Module modCommon

    ''' <summary>
    ''' Returns Nothing both for a null control and for any control that is not a BaseEdit, so
    ''' callers cannot tell those cases from an editor whose value is empty.
    ''' </summary>
    Function ControlGetValue(ByVal ctrl As Windows.Forms.Control) As Object

        If TypeOf ctrl Is DevExpress.XtraEditors.BaseEdit Then
            Return CType(ctrl, DevExpress.XtraEditors.BaseEdit).EditValue
        End If

        Return Nothing

    End Function

    Sub ShowErr(ByVal msg As String)

        MessageBoxHelper.MessageBoxShow(msg, _
           String.Empty, _
           Windows.Forms.MessageBoxButtons.OK, _
           Windows.Forms.MessageBoxIcon.Warning)

    End Sub

    Sub ShowErr(ByVal ex As Exception)

        MessageBoxHelper.MessageBoxShow(ex.ToString, _
                String.Empty, _
                Windows.Forms.MessageBoxButtons.OK, _
                Windows.Forms.MessageBoxIcon.Warning)
    End Sub

    ''' <summary>
    ''' The caption comes from sender.GetType, so sender must not be Nothing.
    ''' </summary>
    Sub ShowErr(ByVal sender As Object, ByVal ex As Exception)

        MessageBoxHelper.MessageBoxShow(ex.ToString, _
                sender.GetType.Name, _
                Windows.Forms.MessageBoxButtons.OK, _
                Windows.Forms.MessageBoxIcon.Warning)
    End Sub

    Sub ShowErr(ByVal msg As String, ByVal ex As Exception)

        ' Message and exception text are joined by a CRLF, so "Save failed" shows on its own line
        ' above the exception text.
        MessageBoxHelper.MessageBoxShow( _
                String.Format("{0}{1}{2}", msg, vbCrLf, ex.ToString), _
                String.Empty, _
                Windows.Forms.MessageBoxButtons.OK, _
                Windows.Forms.MessageBoxIcon.Warning)
    End Sub
    Sub ShowErr(ByVal sender As Object, ByVal msg As String, ByVal ex As Exception)

        MessageBoxHelper.MessageBoxShow( _
                String.Format("{0}{1}{2}", msg, vbCrLf, ex.ToString), _
                sender.GetType.Name, _
                Windows.Forms.MessageBoxButtons.OK, _
                Windows.Forms.MessageBoxIcon.Warning)
    End Sub

End Module
End Namespace
