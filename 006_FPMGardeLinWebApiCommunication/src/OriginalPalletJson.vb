''' <summary>
''' Holds the Original Pallet (PackLine Json class)
''' </summary>
Public Class OriginalPalletJson
    ''' <summary>
    ''' Holds the Original Pallet
    ''' </summary>
    Public Property PalletNumber As String
    ''' <summary>
    ''' Holds the Original Pallet Quantity
    ''' </summary>
    Public Property Quantity As Decimal
End Class
