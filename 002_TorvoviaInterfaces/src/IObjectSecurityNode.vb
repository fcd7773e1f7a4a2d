''' <summary>
''' Three read-write string names: child, inheriting and key.
''' </summary>
Public Interface IObjectSecurityNode
  Property ChildName As String
  Property InheritingName As String
  Property KeyName As String
End Interface
