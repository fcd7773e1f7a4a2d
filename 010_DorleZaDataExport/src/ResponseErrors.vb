' Holds a list of error messages under an errors key.
Option Strict On
Option Explicit On

Public Class ResponseErrors
    Public Property errors As List(Of String)
End Class
