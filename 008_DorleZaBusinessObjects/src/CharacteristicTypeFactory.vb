' Builds characteristic type objects by reflection from this assembly, mapping a numeric id to a
' class under DorleZa.BusinessObjects.
Imports DorleZa.Interfaces

Public Class CharacteristicTypeFactory
    Private ReadOnly _assembly As Reflection.Assembly
    Public Sub New()
        Me._assembly = Reflection.Assembly.GetAssembly(GetType(CharacteristicTypeFactory))
    End Sub
    Public Function CreateCharacteristicInstance(charId As Integer) As ICharacteristicType
        ' GrowerMarketer is created from a fixed class name, not from its enum name.
        If charId = CharacteristicType.CharacteristicTypeIndex.GrowerMarketer Then
            Return DirectCast(Me._assembly.CreateInstance(String.Format("DorleZa.BusinessObjects.Marketer")), ICharacteristicType)
        Else
            ' The enum member's name is the class name; CreateInstance gives Nothing if no such
            ' class exists, and DirectCast passes Nothing through.
            Return DirectCast(Me._assembly.CreateInstance(String.Format("DorleZa.BusinessObjects.{0}", CType(charId, CharacteristicType.CharacteristicTypeIndex).ToString)), ICharacteristicType)
        End If
    End Function
End Class
