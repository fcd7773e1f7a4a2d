''' <summary>
''' Carries a handling unit's code and description with the inherited Id; the three-argument
''' constructor copies its arguments into all three, while the empty one leaves them unset.
''' </summary>
Public Class MobileHandlingUnitModel
    Inherits BaseMobileModel
#Region "Properties"

    Public Property HandlingUnitCode As String
    Public Property HandlingUnitDescription As String

#End Region

#Region "Construction"
    Public Sub New()
    End Sub

    Public Sub New(handlingUnitId As Integer, handlingUnitCode As String, handlingUnitDescription As String)

        Id = handlingUnitId
        Me.HandlingUnitCode = handlingUnitCode
        Me.HandlingUnitDescription = handlingUnitDescription
    End Sub

#End Region

End Class
