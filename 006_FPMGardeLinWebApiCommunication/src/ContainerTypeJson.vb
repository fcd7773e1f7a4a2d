''' <summary>
''' Container type record carrying only the inherited master-data fields.
''' </summary>
Public Class ContainerTypeJson
    Inherits BaseMasterDataJson
End Class
