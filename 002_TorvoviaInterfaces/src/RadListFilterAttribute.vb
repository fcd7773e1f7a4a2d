''' <summary>
''' Marks a property that a generic criteria screen offers as a list filter. IgnoreValue is the
''' value that means "no filter" (typically 0 or an empty string).
''' </summary>
<AttributeUsage(AttributeTargets.Property, AllowMultiple:=False, Inherited:=True)>
Public Class RadListFilterAttribute
  Inherits Attribute

  Public Sub New(ByVal enableFilteringOnClass As Boolean, Optional ByVal ignoreValue As Object = Nothing)
    Me.EnableFilteringOnClass = enableFilteringOnClass
    Me.IgnoreValue = ignoreValue
  End Sub

  Public ReadOnly Property EnableFilteringOnClass As Boolean
  Public ReadOnly Property IgnoreValue As Object

End Class
