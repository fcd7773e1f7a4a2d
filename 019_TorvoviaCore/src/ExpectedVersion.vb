''' <summary>
''' Exposes the expected core database version as a shared string constant.
''' </summary>
Public Class ExpectedVersion
    Public Const CoreDatabase As String = "6.617"
End Class
