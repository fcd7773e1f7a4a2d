' Defines the data shapes serialised to JSON for a grower purchase invoice: a header holding its
' own dimensions and a list of lines, each line carrying its own Dimension list. Json.NET writes
' the property names as declared, so the lower-case names here become the JSON keys.
Option Strict On
Option Explicit On

Imports Torvovia.Core
Imports Newtonsoft.Json 

Public Class Dimension
    Public Property dimensionCode As String
    Public Property dimensionValue As String
End Class

Public Class GrowerInvoicePayload
    Public Property numberSeries As String
    Public Property documentType As String
    Public Property documentNumber As String
    Public Property buyFromVendorNumber As String
    Public Property documentDate As String
    Public Property postingDate As String
    Public Property vendorInvoiceNumber As String
    Public Property currencyCode As String
    Public Property locationCode As String
    ''' <summary>
    ''' Unlike unitOfMeasureCode, a list left as Nothing is written as JSON null rather than
    ''' omitted.
    ''' </summary>
    Public Property dimensions As List(Of Dimension)
    Public Property purchaseLines As List(Of GrowerInvoicePayloadLine)
End Class

Public Class GrowerInvoicePayloadLine
    Public Property lineNumber As Integer
    Public Property type As String
    Public Property number As String
    Public Property description As String
    ''' <summary>
    ''' Declared as Double, so amounts and quantities go out as JSON numbers, not strings.
    ''' </summary>
    Public Property directUnitCost As Double
    Public Property quantity As Double

    ' Left out of the JSON when not populated
    <JsonProperty(NullValueHandling:=NullValueHandling.Ignore)>
    Public Property unitOfMeasureCode As String
    Public Property dimensions As List(Of Dimension)

End Class
