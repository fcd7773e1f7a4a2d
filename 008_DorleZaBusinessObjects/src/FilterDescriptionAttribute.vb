''' <summary>
''' The text that describes a criteria property when its filter is shown.
''' </summary>
<AttributeUsage(AttributeTargets.Property, AllowMultiple:=False, Inherited:=True)>
Public Class FilterDescriptionAttribute
    Inherits Attribute

    Public Sub New(ByVal description As String)
        Me.Description = description
    End Sub

    Public ReadOnly Property Description As String

End Class
