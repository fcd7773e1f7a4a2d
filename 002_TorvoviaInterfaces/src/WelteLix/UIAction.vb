' Describes one UI action by key and caption, with a select mode defaulting to Singular, error
' text, an edit object and form, and ids. Info text is built line by line.
Imports System.ComponentModel
Imports System.Text

Namespace WelteLix
Public Class UIAction
  ''' <summary>
  ''' The aliases collapse to two values; None maps to Multiple, not to a third value.
  ''' </summary>
  Enum SelectModeIndex
    Singular
    Multiple
    [Single] = Singular
    SingleRow = Singular
    SingleSelect = Singular
    Any = Multiple
    MultiSelect = Multiple
    None = Multiple
  End Enum

  Public Key As String

  Public Caption As String

  Public SelectMode As SelectModeIndex = SelectModeIndex.Singular

  Public Sender As Object

  Public ErrMsg As String = String.Empty

  Private sbInfoMsg As StringBuilder
  Public ReadOnly Property InfoMsg As String
    Get
      If sbInfoMsg Is Nothing Then
        Return String.Empty
      End If
      Return sbInfoMsg.ToString
    End Get
  End Property

  ''' <summary>
  ''' Creates the builder on first use and adds a newline only between lines, so writing "a" and
  ''' then "b" gives "a", a newline, then "b". InfoMsg stays empty until the first call.
  ''' </summary>
  Public Sub WriteInfoLine(value As String)
    If sbInfoMsg Is Nothing Then
      sbInfoMsg = New StringBuilder
    End If
    If sbInfoMsg.Length > 0 Then
      sbInfoMsg.Append(vbNewLine)
    End If
    sbInfoMsg.Append(value)
  End Sub

  Public EditDataObject As IRGDataObject
  Public EditForm As Object

  Public Ids As List(Of Object)

End Class
End Namespace
