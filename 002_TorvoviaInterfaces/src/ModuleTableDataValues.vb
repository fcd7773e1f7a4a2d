''' <summary>
''' Describes a table by value and display field names; DisplayFieldName2 starts empty and
''' EditDefinitionUse starts False.
''' </summary>
Public Class ModuleTableDataValues

  Public Description As String
  Public TableName As String
  Public ValueFieldName As String
  Public DisplayFieldName As String
  Public DisplayFieldName2 As String = String.Empty
  Public FilterObjectId As Integer
  Public EditDefinitionUse As Boolean = False

End Class
