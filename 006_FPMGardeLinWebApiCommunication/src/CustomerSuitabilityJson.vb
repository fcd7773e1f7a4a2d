''' <summary>
''' Customer suitability record adding nothing to the inherited master-data base.
''' </summary>
Public Class CustomerSuitabilityJson
    Inherits BaseMasterDataJson

End Class
