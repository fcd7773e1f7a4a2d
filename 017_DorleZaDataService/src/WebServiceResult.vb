<Serializable>
Public Class WebServiceResult
    ''' <summary>
    ''' With no parameterless constructor, every instance has a message. If isError is omitted,
    ''' it is False.
    ''' </summary>
    Public Sub New(message As String, Optional isError As Boolean = False)
        Me.IsError = isError
        Me.Message = message
    End Sub

    Public Property IsError As Boolean
    Public Property Message As String
End Class
