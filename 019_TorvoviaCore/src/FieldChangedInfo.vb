''' <summary>
''' Holds a change's new and old values, both given through the constructor.
''' </summary>
Public Class FieldChangedInfo
    Public Sub New(newValue As Object, oldValue As Object)
        Me.NewValue = newValue
        Me.OldValue = oldValue
    End Sub

    Public Property NewValue As Object
    Public Property OldValue As Object
End Class
