''' <summary>
''' Plain holder of a menu group name, a caption and a schema name.
''' </summary>
Public Class MenuAttributes

  Public Property MenuGroupName As String
  Public Property Caption As String
  Public Property SchemaName As String

End Class
