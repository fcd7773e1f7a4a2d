''' <summary>
''' The json that is returned back to the client after the client authenticates
''' </summary>
Public Class TokenAuthenticationJson

    ''' <summary>
    ''' The encrypted token that is valid for a certain period
    ''' </summary>
    Public Property Token As String
    ''' <summary>
    ''' The date the token will expire
    ''' </summary>
    Public Property Expiration As Date

End Class
