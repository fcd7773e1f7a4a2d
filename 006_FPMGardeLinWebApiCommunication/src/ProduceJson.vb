''' <summary>
''' Produce record with no members beyond the inherited base.
''' </summary>
Public Class ProduceJson
    Inherits BaseMasterDataJson

End Class
