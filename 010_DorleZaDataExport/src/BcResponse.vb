''' <summary>
''' Holds one response record as six string properties, with no logic or validation.
''' </summary>
Public Class BcResponse
    Public Property id As String
    Public Property type As String
    Public Property reference As String
    Public Property status As String
    Public Property payload As String
    Public Property response As String
End Class
