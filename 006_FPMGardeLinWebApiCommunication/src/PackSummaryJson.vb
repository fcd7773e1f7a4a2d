''' <summary>
''' One pack summary for export, giving a packrun's product, production run and packhouse with its
''' quantity, weight and dates, and a flag for export to GardeLin.
''' </summary>
Public Class PackSummaryJson

    Public Property PackrunSummaryId As Integer
    Public Property ProductionRun As ProductionRunJson
    Public Property Product As ProductJson
    Public Property PackrunId As Integer
    Public Property PackDate As Date
    Public Property HarvestDate As Date
    Public Property ExpiryDate As Date
    Public Property Quantity As Decimal
    Public Property Weight As Decimal
    Public Property PackingAttribute As String
    Public Property ExportedToGardeLin As Boolean
    Public Property Packhouse As PackhouseJson

End Class
