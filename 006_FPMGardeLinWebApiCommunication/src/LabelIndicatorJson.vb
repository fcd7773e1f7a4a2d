''' <summary>
''' Label indicator record linked to a brand only by the BrandCode string.
''' </summary>
Public Class LabelIndicatorJson
    Inherits BaseMasterDataJson


    Public Property BrandCode() As String
        Get
            Return _BrandCode
        End Get
        Set(ByVal value As String)
            _BrandCode = value
        End Set
    End Property
    Private _BrandCode As String

End Class
