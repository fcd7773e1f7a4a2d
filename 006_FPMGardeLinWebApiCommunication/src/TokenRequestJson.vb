''' <summary>
''' This json class is used to request a token (authentication) from the webapi server
''' </summary>
Public Class TokenRequestJson

    ''' <summary>
    ''' The encrypted Api Key Secret
    ''' </summary>
    Public Property Signature As String
    ''' <summary>
    ''' The api user id
    ''' </summary>
    Public Property ApiKeyUserId As String

End Class
