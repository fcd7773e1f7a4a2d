''' <summary>
''' Carries a fruit label's code and description with the inherited Id; the three-argument
''' constructor sets all three, while the empty one leaves them for callers to assign.
''' </summary>
Public Class MobileFruitLabelModel
    Inherits BaseMobileModel
#Region "Properties"

    Public Property FruitLabelCode As String
    Public Property FruitLabelDescription As String

#End Region

#Region "Construction"
    Public Sub New()
    End Sub

    Public Sub New(fruitLabelId As Integer, fruitLabelCode As String, fruitLabelDescription As String)

        Id = fruitLabelId
        Me.FruitLabelCode = fruitLabelCode
        Me.FruitLabelDescription = fruitLabelDescription
    End Sub

#End Region

End Class
