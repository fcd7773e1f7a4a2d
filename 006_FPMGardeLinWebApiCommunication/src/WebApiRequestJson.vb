''' <summary>
''' Records a web API request for a site, with its sent, downloaded and received timestamps, a
''' reference, a status and a type held as plain integers, and master-data version and pallet
''' transfer payloads.
''' </summary>
Public Class WebApiRequestJson
    Public Property SentDate As DateTime
    Public Property DownloadedDate As DateTime
    Public Property ReceivedDate As DateTime
    Public Property Reference As String
    Public Property Status As Integer
    Public Property Site As SiteJson
    Public Property Type As Integer
    Public Property MasterDataVersion As MasterDataVersionJson

    ''' <summary>
    ''' The GardeLinConnection to which the request is linked
    ''' </summary>
    Public Property GardeLinConnectionId As Integer
    Public Property PalletTransfer As PalletTransferJson
End Class
