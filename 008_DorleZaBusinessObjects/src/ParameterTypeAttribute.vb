''' <summary>
''' Gives the database type that a filter argument property is passed as.
''' </summary>
<AttributeUsage(AttributeTargets.Property, AllowMultiple:=False, Inherited:=True)>
Public Class ParameterTypeAttribute
    Inherits Attribute

    Public Sub New(ByVal dbType As DbType)
        Me.DbType = dbType
    End Sub

    Public ReadOnly Property DbType As DbType

End Class
