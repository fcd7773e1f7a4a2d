''' <summary>
''' Customer delivery address record that adds the address text to master-data fields.
''' </summary>
Public Class CustomerDeliveryAddressJson
    Inherits BaseMasterDataJson
    Public Property DeliveryAddress As String
End Class
