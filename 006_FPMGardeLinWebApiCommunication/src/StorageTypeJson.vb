''' <summary>
''' Storage type record with no members beyond the inherited base.
''' </summary>
Public Class StorageTypeJson
    Inherits BaseMasterDataJson

End Class
