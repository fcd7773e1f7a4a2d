' Holds the report title, subtitle and user name for printing, as plain values with no checks.
Namespace BaseForms
Public Class PrintSettings

    Public ReportTitle As String
    Public SubTitle As String
    Private mszUserName As String
    Public Property UserName() As String
        Get
            UserName = mszUserName
        End Get
        Set(ByVal Value As String)
            mszUserName = Value
        End Set
    End Property
End Class
End Namespace
