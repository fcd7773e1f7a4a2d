''' <summary>
''' Shipment type record carrying only the inherited master-data fields.
''' </summary>
Public Class ShipmentTypeJson
    Inherits BaseMasterDataJson
End Class
