''' <summary>
''' Makes and checks password hashes.
''' </summary>
Public Interface IPasswordFactory

  Function GenerateHash(ByVal plainTextPassword As String) As String

  Function CheckPasswordAgainstHash(ByVal plainTextPassword As String, ByVal hash As String) As Boolean

End Interface
