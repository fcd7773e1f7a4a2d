''' <summary>
''' A packrun tipped onto another production run, recording both runs, the product, the quantity,
''' the weight and whether it was exported to GardeLin.
''' </summary>
Public Class PackSummaryTippedPackrunJson

    Public Property TippedOnPackrunId As Integer
    Public Property TippedOnProductionRun As ProductionRunJson
    Public Property SourceProductionRun As ProductionRunJson
    Public Property Product As ProductJson
    Public Property Quantity As Decimal
    Public Property Weight As Decimal
    Public Property ExportedToGardeLin As Boolean

End Class
