''' <summary>
''' Describes the data column behind a property: its database type, and whether the property has a
''' column of its own or stands for another one.
''' </summary>
<AttributeUsage(AttributeTargets.Property, AllowMultiple:=False, Inherited:=True)>
Public Class DataColumnDefinitionAttribute
    Inherits Attribute

    Public Property DbType As DbType
    Public Property SkipDataColumn As Boolean

End Class
