''' <summary>
''' Transfer payload pairing supplier records with the pallets being transferred.
''' </summary>
Public Class PalletTransferDataJson

    Public Property Suppliers As IEnumerable(Of SupplierJson)
    Public Property TransferData As IEnumerable(Of SohPalletJson)

End Class
