''' <summary>
''' Carries an API key's identifier, description and secret as plain settable properties.
''' </summary>
Public Class ApiKeyJson
    Public Property Description As String
    Public Property ApiKeyId As String
    Public Property Secret As String
End Class
