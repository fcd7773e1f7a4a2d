''' <summary>
''' Carries a brand's code and description with the inherited Id; the three-argument constructor
''' sets all three, while the empty one leaves them unset.
''' </summary>
Public Class MobileBrandModel
    Inherits BaseMobileModel
#Region "Properties"

    Public Property BrandCode As String
    Public Property BrandDescription As String

#End Region

#Region "Construction"
    Public Sub New()
    End Sub

    Public Sub New(brandId As Integer, brandCode As String, brandDescription As String)

        Id = brandId
        Me.BrandCode = brandCode
        Me.BrandDescription = brandDescription
    End Sub

#End Region

End Class
