' Wraps BCryptHelper so passwords are hashed at a fixed cost and plain passwords are checked
' against a stored BCrypt hash.
Imports System.Management
Imports System.ServiceModel
Imports DevOne.Security.Cryptography.BCrypt
Imports Torvovia.Interfaces

Namespace AccessControl
    Public Class PasswordFactory
        Implements IPasswordFactory
        Private SysArgs As ISystemArguments

        Public Sub New(sysArgs As ISystemArguments)
            Me.SysArgs = sysArgs
        End Sub

        Public Function GenerateHash(plainTextPassword As String) As String Implements IPasswordFactory.GenerateHash
            ' A work factor of 14 means 2^14 key-expansion rounds. The cost and salt are stored
            ' inside the hash string, so raising this value does not break existing hashes.
            Return BCryptHelper.HashPassword(plainTextPassword, 14)
        End Function

        Public Function CheckPasswordAgainstHash(plainTextPassword As String, hash As String) As Boolean Implements IPasswordFactory.CheckPasswordAgainstHash
            Return BCryptHelper.CheckPassword(plainTextPassword, hash)
        End Function
    End Class
End Namespace
