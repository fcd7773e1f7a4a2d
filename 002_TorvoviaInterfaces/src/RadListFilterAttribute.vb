''' <summary>
''' Marks a property that a generic criteria screen offers as a list filter.
''' </summary>
<AttributeUsage(AttributeTargets.Property, AllowMultiple:=False, Inherited:=True)>
Public Class RadListFilterAttribute
  Inherits Attribute

  Public Sub New(Optional ByVal enableFilteringOnClass As Boolean = True, Optional ByVal notDerivedFromClass As Object = Nothing,
                 Optional ByVal isMultiSelectList As Boolean = False, Optional ByVal defaultValue As Object = Nothing,
                 Optional ByVal isPartOfCompositeKey As Boolean = False, Optional ByVal getAll As Boolean = False,
                 Optional ByVal nullValue As Object = Nothing)
    Me.IsListFilter = enableFilteringOnClass
    Me.IgnoreValue = notDerivedFromClass
    Me.IsMultiSelectList = isMultiSelectList
    Me.DefaultValue = defaultValue
    Me.IsPartOfCompositeKey = isPartOfCompositeKey
    Me.GetAll = getAll
    Me.NullValue = nullValue
  End Sub

  Public ReadOnly Property IsListFilter As Boolean
  ''' <summary>The filter value that means "no filter" (the second argument).</summary>
  Public ReadOnly Property IgnoreValue As Object
  Public ReadOnly Property IsMultiSelectList As Boolean
  Public ReadOnly Property DefaultValue As Object
  Public ReadOnly Property IsPartOfCompositeKey As Boolean
  Public ReadOnly Property GetAll As Boolean
  Public ReadOnly Property NullValue As Object

End Class
