' Wraps a response's JSON "value" member for SendTypedGet to unwrap.
Namespace BusinessCentral.Json
Public Class ApiResponse(Of T)
    Public Property value As T
End Class
End Namespace
