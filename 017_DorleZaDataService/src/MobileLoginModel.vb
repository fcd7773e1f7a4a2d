''' <summary>
''' Encompasses the data received from the mobile device on login
''' </summary>
Public Class MobileLoginModel
    Inherits BaseMobileModel

    ''' <summary>
    ''' AppUserId is kept separately from the inherited Id.
    ''' </summary>
    Public Property AppUserId As Integer
    Public Property UserName As String
    Public Property Password As String
    Public Property LoginSuccessful As Boolean

    Public Sub New()

    End Sub

    ''' <summary>
    ''' All four values are stored exactly as given.
    ''' </summary>
    Public Sub New(userId As Integer, user As String, pass As String, successful As Boolean)
        AppUserId = userId
        UserName = user
        Password = pass
        LoginSuccessful = successful
    End Sub

End Class
