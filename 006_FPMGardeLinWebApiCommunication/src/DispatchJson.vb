''' <summary>
''' Holds one dispatch as a plain property bag with header fields, nested customer, port, market,
''' carrier, exporter and site objects, two ShipmentJson values for the main and feeder shipments,
''' and container and invoice-line collections. Unassigned objects and collections stay Nothing.
''' DeliveryDate alone starts at Torvovia.Interfaces.Constants.EmptyDateValue; the other dates keep
''' the Date default.
''' </summary>
Public Class DispatchJson
    Public Property DispatchNumber As String
    Public Property DispatchDate As Date
    Public Property DispatchTypeDescription As String
    Public Property CustomerRef As String
    Public Property BookingRefNumber As String
    Public Property BookingDate As Date
    Public Property Comments As String
    Public Property ImportPermit As String
    Public Property ReleaseNumber As String
    Public Property DispatchRequestId As Integer
    Public Property DeliveryAddressCode As String

    Property Customer As CustomerJson
    Property DischargePort As PortJson
    Property Market As MarketJson
    Property Carrier As CarrierJson
    Property Exporter As ExporterJson
    Property Shipment As ShipmentJson
    Property FeederShipment As ShipmentJson
    Property Site As SiteJson
    Property DispatchContainers As IEnumerable(Of DispatchContainerJson)
    Property WaybillNumber As String
    Property HumiditySetting As Decimal
    Property InvoiceLines As IEnumerable(Of SalesInvoiceLineJson)
    Property DeliveryDate As Date = Torvovia.Interfaces.Constants.EmptyDateValue
End Class
