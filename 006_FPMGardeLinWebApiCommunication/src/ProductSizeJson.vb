''' <summary>
''' Product size record linked to a product group by the ProductGroupCode string, unchecked here.
''' </summary>
Public Class ProductSizeJson
    Inherits BaseMasterDataJson


    Public Property ProductGroupCode() As String
        Get
            Return _ProductGroupCode
        End Get
        Set(ByVal value As String)
            _ProductGroupCode = value
        End Set
    End Property
    Private _ProductGroupCode As String


End Class
