''' <summary>
''' The pack that makes up the pallet
''' It has an intended ProductionArea and it is possible to PackIn a pack with a different
''' Pa - example a grower has intended production area of Area A
''' Within the SOH Pallet, there is a pack of a grower as Grower B
''' As the Pa does not have the grower Grower B, it can not be
''' </summary>
''' <remarks></remarks>
Public Class SohPackJson

    Public Property PackNumber As String
    Public Property Weight As Decimal
    Public Property ProductCode As String
    ''' <summary>
    ''' The code is sent as well as the object, since the pack's area can differ from the grower's
    ''' intended one.
    ''' </summary>
    Public Property ProductionAreaCode As String
    Public Property ProductionArea As ProductionAreaJson
    Public Property Grower As GrowerJson
    ''' <summary>
    ''' These dates are not nullable, so an unset date is sent as Date.MinValue.
    ''' </summary>
    Public Property PackDate As Date
    Public Property HarvestDate As Date
    Public Property BestBeforeDate As Date
    Public Property DisplayUntilDate As Date
    Public Property Packhouse As PackhouseJson
    Public Property Variety As VarietyJson
    Public Property SeasonCode As String
    Public Property BatchId As String

End Class
