''' <summary>
''' SOH Pallet Market Json
''' </summary>
Public Class SohPalletMarketJson
    ''' <summary>
    ''' Pallet Market Json
    ''' </summary>
    Public Property Market As MarketJson
End Class
