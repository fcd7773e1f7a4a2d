' Holds a logon name and a password, both readable and writable.
Imports System.ComponentModel.DataAnnotations
Public Interface ICoreCredentials

  Property LogonName() As String
  Property Password() As String


End Interface
