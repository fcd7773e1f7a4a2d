''' <summary>
''' Pallet transfer message pairing the sending site with its transfer payload.
''' </summary>
Public Class PalletTransferJson

    Public Property Site As SiteJson
    Public Property TransferData As PalletTransferDataJson

End Class
