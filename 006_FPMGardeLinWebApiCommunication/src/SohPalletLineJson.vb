''' <summary>
''' SOH Pallet Line Json
''' </summary>
Public Class SohPalletLineJson
    ''' <summary>
    ''' Product-Line of the Pallet-Line
    ''' </summary>
    Public Property ProductLine As SohProductLineJson
    ''' <summary>
    ''' Decimal, so fractional quantities are kept; each original pallet carries its own quantity.
    ''' </summary>
    Public Property Quantity As Decimal
    Public Property OriginalPallets As IEnumerable(Of OriginalPalletJson)
End Class
