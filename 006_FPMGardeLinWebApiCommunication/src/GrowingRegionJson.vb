''' <summary>
''' Growing region record with no members beyond the inherited base.
''' </summary>
Public Class GrowingRegionJson
    Inherits BaseMasterDataJson

End Class
