''' <summary>
''' Identifies the product behind a pallet line by its product and production-area codes, grower,
''' packhouse, and pack and harvest dates.
''' </summary>
Public Class SohProductLineJson
    Public Property ProductCode As String
    Public Property ProductionAreaCode As String
    Public Property Grower As GrowerJson
    Public Property PackDate As Date
    Public Property HarvestDate As Date
    Public Property Packhouse As PackhouseJson
End Class
