''' <summary>
''' Product line record joining product, production runs, supplier and packhouse with harvest, pack
''' and best-before dates and submission quantity.
''' </summary>
Public Class ProductLineJson
    Public Property ProductLineCode As String
    Public Property HarvestDate As Date
    Public Property PackDate As Date
    Public Property BestBeforeDate As Date
    Public Property SubmissionQuantity As Decimal
    Public Property Product As ProductJson
    Public Property ProductionRun As ProductionRunJson
    Public Property Supplier As SupplierJson
    Public Property Packhouse As PackhouseJson
    Public Property PrepackRetipProductionRun As ProductionRunJson
End Class
