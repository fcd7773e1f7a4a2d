''' <summary>
''' Exception built from a method result: its ErrorMessage becomes the message, and the result is
''' kept in MethodResult.
''' </summary>
Public Class MethodResultException
    Inherits Exception

    Public Sub New(oResult As Torvovia.Interfaces.IMethodResult)
        MyBase.New(oResult.ErrorMessage)
        Me.MethodResult = oResult
    End Sub

    Property MethodResult As Interfaces.IMethodResult

End Class
