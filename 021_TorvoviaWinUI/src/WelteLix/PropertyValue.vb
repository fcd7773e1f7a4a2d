' Pairs a property name with a value of any type, both held in publicly writable fields.
Namespace WelteLix
Public Class PropertyValue
    Public PropertyName As String
    Public Value As Object

    Public Sub New(ByVal propName As String, ByVal propValue As Object)
        Me.PropertyName = propName
        Me.Value = propValue
    End Sub
End Class

End Namespace
