''' <summary>
''' Carries a pack type's code and description with the inherited Id; the three-argument constructor
''' sets all three, while the empty one leaves them unset.
''' </summary>
Public Class MobilePackTypeModel
    Inherits BaseMobileModel
#Region "Properties"

    Public Property PackTypeCode As String
    Public Property PackTypeDescription As String

#End Region

#Region "Construction"
    Public Sub New()
    End Sub

    Public Sub New(packTypeId As Integer, packTypeCode As String, packTypeDescription As String)

        Id = packTypeId
        Me.PackTypeCode = packTypeCode
        Me.PackTypeDescription = packTypeDescription
    End Sub

#End Region

End Class
