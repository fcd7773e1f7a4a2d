''' <summary>
''' Market record adding MarketBinary, held as a string that nothing here interprets.
''' </summary>
Public Class MarketJson
    Inherits BaseMasterDataJson


    Public Property MarketBinary() As String
        Get
            Return _MarketBinary
        End Get
        Set(ByVal value As String)
            _MarketBinary = value
        End Set
    End Property
    Private _MarketBinary As String

End Class
