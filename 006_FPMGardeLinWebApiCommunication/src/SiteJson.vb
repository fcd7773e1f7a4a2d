''' <summary>
''' A site extends base master data with an email, a transfers flag and delivery addresses, which
''' are themselves base master data holding an address string.
''' </summary>
Public Class SiteJson : Inherits BaseMasterDataJson
    Public Property Email As String
    Public Property DeliveryAddresses As IEnumerable(Of SiteDeliveryAddressJson)
    Public Property EnableTransfers As Boolean
End Class

Public Class SiteDeliveryAddressJson : Inherits BaseMasterDataJson
    Public Property DeliveryAddress As String
End Class
