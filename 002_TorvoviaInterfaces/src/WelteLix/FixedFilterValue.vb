' Pairs a property name with a value; ControlProperties.AddFixedFilterValue creates these.
Namespace WelteLix
Public Class FixedFilterValue
  Public PropertyName As String
  Public Value As Object

  Public Sub New(ByVal propertyName As String, ByVal value As Object)
    Me.PropertyName = propertyName
    Me.Value = value
  End Sub

End Class
End Namespace
