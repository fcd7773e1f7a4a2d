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

  ''' <summary>
  ''' A property that holds one bound (From or To) of a range filter on the field.
  ''' </summary>
  Public Sub New(ByVal tableName As String, ByVal fieldName As String, ByVal isRangeBound As Boolean)
    Me.New(tableName, fieldName)
    Me.IsRangeBound = isRangeBound
  End Sub

  Public ReadOnly Property TableName As String
  Public ReadOnly Property FieldName As String
  Public ReadOnly Property ControlName As String
  Public ReadOnly Property IsRangeBound As Boolean

End Class

''' <summary>
''' An object that carries the RadPropertyKey of the property it describes.
''' </summary>
Public Interface IRadPropertyKey

  Property RadPropertyKey() As RadPropertyKey

End Interface
