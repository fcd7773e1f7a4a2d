Imports System.Windows.Forms

''' <summary>
''' While it lives, notes the text of each modal dialog that opens and closes it with Cancel: an
''' error a screen reports comes as one, and would otherwise wait for a click that never comes.
''' </summary>
Public NotInheritable Class DialogWatcher
    Implements IDisposable

    Public ReadOnly Property Texts As New List(Of String)
    Private ReadOnly _timer As New Timer With {.Interval = 200}

    Public Sub New()
        AddHandler _timer.Tick, Sub()
                                    For Each f In System.Windows.Forms.Application.OpenForms.Cast(Of Form)().Where(Function(x) x.Modal).ToList()
                                        Texts.Add(f.GetType().Name & ": " & String.Join(" ", f.Controls.Cast(Of Control)().Select(Function(c) c.Text)))
                                        f.DialogResult = DialogResult.Cancel
                                    Next
                                End Sub
        _timer.Start()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        _timer.Dispose()
    End Sub

End Class
