' Wraps a typed payload with a MobileResponseModel outcome; the result and exception constructors
' set only the outcome, leaving Data at its default.
Imports Torvovia.Interfaces

<Serializable>
Public Class MobileReturnResponse(Of T)

    Public Property Response As MobileResponseModel = New MobileResponseModel
    Public Property Data As T = Nothing

    Public Sub New()

    End Sub

    Public Sub New(methodResult As IMethodResult)

        Response = New MobileResponseModel(methodResult)

    End Sub

    Public Sub New(ex As Exception)

        Response = New MobileResponseModel(ex)

    End Sub

End Class
