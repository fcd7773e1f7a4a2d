''' <summary>
''' Pairs a property name with the object value the constructor receives.
''' </summary>
Public Class DefaultValue
    Public PropertyName As String
    Public Value As Object

    Public Sub New(ByVal propertyName As String, ByVal value As Object)
        Me.PropertyName = propertyName
        Me.Value = value
    End Sub
End Class
