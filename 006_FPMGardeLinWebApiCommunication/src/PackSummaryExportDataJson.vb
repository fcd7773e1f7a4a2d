' Groups the pack summaries, their markets and the tipped packruns so they export together as one
' payload.
Imports System.Collections.Generic

Public Class PackSummaryExportDataJson

    Public Property PackSummaries As IEnumerable(Of PackSummaryJson)
    Public Property SummaryMarkets As IEnumerable(Of PackSummaryMarketJson)
    Public Property TippedPackruns As IEnumerable(Of PackSummaryTippedPackrunJson)


End Class
