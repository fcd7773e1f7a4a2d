''' <summary>
''' Carries a dispatch request with its header, feeder-shipment booking and vessel details, GardeLin
''' identifiers, a revision string, and container vent, humidity and temperature settings. It also
''' holds the same nested customer, port, market, carrier, exporter, shipment and site objects that
''' DispatchJson uses. Goods are described two ways: DispatchRequestLines give product, pallet type,
''' site, quantity and price, and DispatchRequestPallets name pallets by number and site.
''' UsePalletAllocation is a flag kept alongside both. Unlike DispatchJson, DeliveryDate has no
''' initializer and keeps the Date default.
''' </summary>
Public Class DispatchRequestJson
    Public Property DispatchRequestNumber As String
    Public Property DispatchDate As Date
    Public Property DispatchTypeDescription As String
    Public Property CustomerRef As String
    Public Property BookingRefNumber As String
    Public Property FeederShipmentBookingRefNumber As String
    Public Property FeederShipmentShippingCompany As String
    Public Property FeederShipmentVesselName As String
    Public Property FeederShipmentVoyage As String
    Public Property BookingDate As Date
    Public Property Comments As String
    Public Property ReleaseNumber As String
    Public Property DeliveryAddressCode As String
    Public Property ContainerTypeCode As String
    Public Property GardeLinId As Integer
    Public Property RevisionNumber As String
    Public Property GardeLinConnectionId As Integer
    Public Property ContainerReleaseNo As String
    Public Property VentSetting As Integer
    Public Property HumiditySetting As Decimal
    Public Property TemperatureSetting As Decimal
    Public Property ContainerDepot As String

    Public Property Customer As CustomerJson
    Public Property DischargePort As PortJson
    Public Property Market As MarketJson
    Public Property Carrier As CarrierJson
    Public Property Exporter As ExporterJson
    Public Property Shipment As ShipmentJson
    Public Property FeederShipment As ShipmentJson
    Public Property Site As SiteJson
    Public Property DispatchRequestLines As IEnumerable(Of DispatchRequestLineJson)
    Public Property DispatchRequestPallets As IEnumerable(Of DispatchRequestPalletJson)
    Public Property UsePalletAllocation As Boolean
    Public Property DeliveryDate As Date
End Class
