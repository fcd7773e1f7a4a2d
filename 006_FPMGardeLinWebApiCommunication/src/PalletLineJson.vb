''' <summary>
''' One product line on a pallet, with a Decimal quantity, its original pallets and an Integer
''' RequestLineId.
''' </summary>
Public Class PalletLineJson
    Public Property ProductLine As ProductLineJson
    Public Property Quantity As Decimal
    Public Property OriginalPallets As IEnumerable(Of OriginalPalletJson)
    Public Property RequestLineId As Integer
End Class
