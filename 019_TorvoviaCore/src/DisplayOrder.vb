''' <summary>
''' The place of a property among the columns a report or list shows.
''' </summary>
<AttributeUsage(AttributeTargets.Property, AllowMultiple:=False, Inherited:=True)>
Public Class DisplayOrder
    Inherits Attribute

    Public Sub New(ByVal order As Integer)
        Me.Order = order
    End Sub

    Public ReadOnly Property Order As Integer
End Class
