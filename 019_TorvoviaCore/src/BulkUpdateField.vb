''' <summary>
''' Pairs a field name with a value; the constructor stores both only when the name is non-empty and
''' the value is non-null, and DbType comes from the value's runtime type.
''' </summary>
Public Class BulkUpdateField
  Public FieldName As String
  Public Sub New(Optional ByVal fieldName As String = "", Optional ByVal fieldValue As Object = Nothing)
    If String.IsNullOrEmpty(fieldName) = False AndAlso fieldValue IsNot Nothing Then
      Me.FieldName = fieldName
      Me.FieldValue = fieldValue
    End If
  End Sub
  Public FieldValue As Object

  Public ReadOnly Property DbType As Object
    Get
      Return Util.GetDbType(FieldValue.GetType)
      End Get
  End Property

End Class
