''' <summary>
''' Marks a property that a generic criteria screen offers as a list filter.
''' </summary>
<AttributeUsage(AttributeTargets.Property, AllowMultiple:=False, Inherited:=True)>
Public Class RadListFilterAttribute
  Inherits Attribute

  Public Sub New()
  End Sub

  Public Sub New(ByVal enableFilteringOnClass As Boolean, Optional ByVal ignoreValue As Object = Nothing)
    Me.EnableFilteringOnClass = enableFilteringOnClass
    Me.IgnoreValue = ignoreValue
  End Sub

  ''' <summary>
  ''' A list filter whose values are those of the field of the table.
  ''' </summary>
  Public Sub New(ByVal lookUpTableName As String, ByVal lookUpFieldName As String)
    Me.LookUpTableName = lookUpTableName
    Me.LookUpFieldName = lookUpFieldName
  End Sub

  Public Property EnableFilteringOnClass As Boolean = True

  ''' <summary>
  ''' The value that means "no filter" (typically 0 or an empty string).
  ''' </summary>
  Public Property IgnoreValue As Object

  ''' <summary>
  ''' The name some classes give the "no filter" value when they set it by name.
  ''' </summary>
  Public Property NotDerivedFromClass As Object
    Get
      Return IgnoreValue
    End Get
    Set(value As Object)
      IgnoreValue = value
    End Set
  End Property

  Public Property IsMultiSelectList As Boolean
  Public Property DefaultValue As Object
  Public Property IsPartOfCompositeKey As Boolean
  Public Property GetAll As Boolean
  Public Property NullValue As Object
  Public Property LookUpTableName As String
  Public Property LookUpFieldName As String

  Public ReadOnly Property IsListFilter As Boolean
    Get
      Return EnableFilteringOnClass
    End Get
  End Property

End Class
