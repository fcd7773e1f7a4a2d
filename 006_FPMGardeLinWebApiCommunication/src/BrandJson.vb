''' <summary>
''' Brand record carrying only the inherited master-data fields.
''' </summary>
Public Class BrandJson

    Inherits BaseMasterDataJson

End Class
