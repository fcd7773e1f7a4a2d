' Replaces %%Name%% placeholders in text with values taken from the text token list. The list is
' loaded in the constructor and again on each RefreshData call, so token changes made after that
' are not seen until the next refresh.
Imports Torvovia.Interfaces

Namespace Managers
    Public Class TokenManager
        Implements ITokenManager
        Private _SysArgs As ISystemArguments
        Private _ReplacementItems As List(Of ReplacementItem)
        Private Class ReplacementItem
            Public Property Name As String
            Public Property Value As String
        End Class
        Public Sub New(sysArgs As ISystemArguments)
            _SysArgs = sysArgs
            RefreshData()
        End Sub

        Public Sub RefreshData() Implements ITokenManager.RefreshData
            _ReplacementItems = New List(Of ReplacementItem)
            Dim tokens = New TextToken(_SysArgs).ListAsTextTokens
            For Each tt In tokens
                ' Each name is stored already wrapped in "%%", so a token named Site is matched as
                ' "%%Site%%".
                _ReplacementItems.Add(New ReplacementItem() With {.Name = $"%%{tt.TextTokenName}%%",
                                                                  .Value = tt.ReplacementValue})
            Next
        End Sub

        Public Function GetTextAfterTokenReplacement(value As String) As String Implements ITokenManager.GetTextAfterTokenReplacement
            If String.IsNullOrEmpty(value) Then
                Return value
            ElseIf Not value.Contains("%%") Then
                Return value
            End If

            ' Each token is replaced in list order over the running result. A value that contains
            ' another token's placeholder is only expanded if that token comes later in the list.
            Dim t = value
            For Each ri In _ReplacementItems
                t = t.Replace(ri.Name, ri.Value)
            Next

            Return t
        End Function

    End Class
End Namespace
