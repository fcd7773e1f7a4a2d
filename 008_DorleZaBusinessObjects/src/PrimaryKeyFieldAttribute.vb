''' <summary>
''' Marks the property that holds the key of the record.
''' </summary>
<AttributeUsage(AttributeTargets.Property, AllowMultiple:=False, Inherited:=True)>
Public Class PrimaryKeyFieldAttribute
    Inherits Attribute

    Public Property IsPrimaryKey As Boolean

End Class
