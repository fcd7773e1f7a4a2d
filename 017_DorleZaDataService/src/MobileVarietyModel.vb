''' <summary>
''' Serializable variety record with code and description; the three-argument constructor also fills
''' the inherited Id.
''' </summary>
<Serializable>
Public Class MobileVarietyModel
    Inherits BaseMobileModel

    Public Property VarietyCode As String
    Public Property VarietyDescription As String

    Public Sub New()
    End Sub

    Public Sub New(varietyId As Integer, varietyCode As String, varietyDescription As String)
        Id = varietyId
        Me.VarietyCode = varietyCode
        Me.VarietyDescription = varietyDescription
    End Sub

End Class
