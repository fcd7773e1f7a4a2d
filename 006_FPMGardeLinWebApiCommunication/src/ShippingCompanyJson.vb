''' <summary>
''' Shipping company record with no members beyond the inherited base.
''' </summary>
Public Class ShippingCompanyJson
    Inherits BaseMasterDataJson

End Class
