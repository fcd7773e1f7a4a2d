''' <summary>
''' Dates here are non-nullable, so absent values read as Date.MinValue, and an absent
''' GardeLinDispatchId reads as zero. ShipmentTypeCode sits beside ShipmentType.
''' </summary>
Public Class ShipmentJson
    Public Property Id As Object
    Public Property ShipmentNumber As String
    Public Property LoadStartDate As Date
    Public Property CutOffDate As Date
    Public Property EstimatedDepartureDate As Date
    Public Property EstimatedArrivalDate As Date
    Public Property ShipmentTypeCode As String
    Public Property LoadPort As PortJson
    Public Property DestinationPort As PortJson
    Public Property ShippingCompany As ShippingCompanyJson
    Public Property Carrier As CarrierJson
    Public Property Voyage As VoyageJson
    Public Property ShipmentType As ShipmentTypeJson
    Public Property DocumentCutOffDate As Date
    Public Property GardeLinDispatchId As Integer
End Class
