''' <summary>
''' Provides tokens and their values for the Text Replacement feature.
''' </summary>
''' <remarks></remarks>
Public Interface ITokenManager

    ''' <summary>
    ''' GetTextAfterTokenReplacement returns a new String; the String passed in is immutable and
    ''' is not changed.
    ''' </summary>
    Sub RefreshData()
    Function GetTextAfterTokenReplacement(ByVal value As String) As String

End Interface
