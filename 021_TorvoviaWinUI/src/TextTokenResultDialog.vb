' Shows a text result in a non-modal window owned by the caller, titled as given; OK closes it.
Option Explicit On
Option Infer Off
Option Strict On


Public Class TextTokenResultDialog
    Public Sub OpenForm(owner As System.Windows.Forms.IWin32Window, result As String, title As String)

        Me.MEdtResult.Text = result
        Me.Text = title
        Me.Show(owner)
    End Sub

    Private Sub BtnOk_Click(sender As Object, e As EventArgs) Handles BtnOk.Click
        Me.Close()
    End Sub
End Class
