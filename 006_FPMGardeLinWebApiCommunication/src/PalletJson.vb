''' <summary>
''' Describes a pallet by its numbers, type, site and TempRecorder, with its contents in
''' PalletLines, its indicators in PalletIndicators, and AvailableMarkets held as one String.
''' </summary>
Public Class PalletJson
    Public Property PalletNumber As String
    Public Property AlternatePalletNumber As String
    Public Property PalletType As PalletTypeJson
    Public Property PalletLines As IEnumerable(Of PalletLineJson)
    Public Property Site As SiteJson
    Public Property PalletIndicators As IEnumerable(Of PalletIndicatorJson)
    Public Property AvailableMarkets As String
    Public Property OriginalPalletNumber As String
    Public Property TempRecorder As String
End Class
