''' <summary>
''' Marks a filter argument property that takes a list of values, and names the parameter they go under.
''' </summary>
<AttributeUsage(AttributeTargets.Property, AllowMultiple:=False, Inherited:=True)>
Public Class FilterArrayListParameter
    Inherits Attribute

    Public Sub New(ByVal parameterName As String)
        Me.ParameterName = parameterName
    End Sub

    Public ReadOnly Property ParameterName As String
End Class
