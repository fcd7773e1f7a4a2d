' Holds a logon name and password as plain settable properties for ICoreCredentials; the
' parameterless constructor leaves both Nothing.
Imports Torvovia.Interfaces

Public Class CoreCredentials
    Implements ICoreCredentials
    Property LogonName As String Implements ICoreCredentials.LogonName

    Property Password As String Implements ICoreCredentials.Password

    Public Sub New()

    End Sub

    Public Sub New(logonName As String, password As String)
        Me.LogonName = logonName
        Me.Password = password
    End Sub

End Class
