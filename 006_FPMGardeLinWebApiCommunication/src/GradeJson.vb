''' <summary>
''' Grade record linking to a product group through ProductGroupCode, a plain string stored without
''' checks.
''' </summary>
Public Class GradeJson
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
