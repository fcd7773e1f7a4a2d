''' <summary>
''' Sets and gets UI control values by property name, using untyped values.
''' </summary>
Public Interface IGenericUI

  Sub SetControlValueByPropertyName(ByVal propertyName As String, ByVal value As Object)

  Function GetControlValueByPropertyName(ByVal propertyName As String) As Object
End Interface
