<Serializable>
Public Class WebServiceResult
    ''' <summary>
    ''' The parameterless constructor is the XML serializer's (the .asmx service returns this type).
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' If isError is omitted, it is False.
    ''' </summary>
    Public Sub New(message As String, Optional isError As Boolean = False)
        Me.IsError = isError
        Me.Message = message
    End Sub

    Public Property IsError As Boolean
    Public Property Message As String
End Class
