''' <summary>
''' Ties a property to the table and field it is stored in, and optionally to the name of the
''' control that edits it.
''' </summary>
<AttributeUsage(AttributeTargets.Property Or AttributeTargets.Field Or AttributeTargets.ReturnValue, AllowMultiple:=False, Inherited:=True)>
Public Class RadPropertyKey
  Inherits Attribute

  Public Sub New(ByVal tableName As String, ByVal fieldName As String)
    Me.TableName = tableName
    Me.FieldName = fieldName
  End Sub

  Public Sub New(ByVal tableName As String, ByVal fieldName As String, ByVal controlName As String)
    Me.New(tableName, fieldName)
    Me.ControlName = controlName
  End Sub

  Public ReadOnly Property TableName As String
  Public ReadOnly Property FieldName As String
  Public ReadOnly Property ControlName As String

End Class

''' <summary>
''' An object that carries the RadPropertyKey of the property it describes.
''' </summary>
Public Interface IRadPropertyKey

  Property RadPropertyKey() As RadPropertyKey

End Interface
