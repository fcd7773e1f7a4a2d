''' <summary>
''' Customer record; adds its group, contact and delivery addresses to the shared master data fields.
''' </summary>
Public Class CustomerJson
    Inherits BaseMasterDataJson
    Public Property CustomerGroupCode As String
    Public Property ContactPerson As String
    Public Property Email As String
    Public Property DeliveryAddresses As IEnumerable(Of CustomerDeliveryAddressJson)
End Class
