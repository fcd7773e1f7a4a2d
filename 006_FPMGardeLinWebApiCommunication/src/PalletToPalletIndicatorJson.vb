''' <summary>
''' Pairs one pallet number with one indicator code, both held as strings.
''' </summary>
Public Class PalletToPalletIndicatorJson
    Public Property PalletNumber As String
    Public Property PalletIndicatorCode As String
End Class
