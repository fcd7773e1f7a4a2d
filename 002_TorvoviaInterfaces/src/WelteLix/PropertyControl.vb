' Links a property name to its UI control and a value, all of which the constructor sets.
Namespace WelteLix
Public Class PropertyControl
  Public PropertyName As String
  Public Control As Object
  Public Value As Object

  Public Sub New(ByVal propertyName As String, ByVal ctrl As Object, ByVal value As Object)
    Me.PropertyName = propertyName
    Me.Control = ctrl
    Me.Value = value
  End Sub

End Class
End Namespace
