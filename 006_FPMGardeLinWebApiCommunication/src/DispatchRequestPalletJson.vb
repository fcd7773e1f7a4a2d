''' <summary>
''' Names one requested pallet by number and site code, together with its indicators.
''' </summary>
Public Class DispatchRequestPalletJson
    Public Property PalletNumber As String
    Public Property SiteCode As String
    Public Property PalletIndicators As IEnumerable(Of PalletIndicatorJson)
End Class
