''' <summary>
''' Pairs a production run with one market in a pack summary export.
''' </summary>
Public Class PackSummaryMarketJson

    Public Property ProductionRun As ProductionRunJson
    Public Property Market As MarketJson

End Class
