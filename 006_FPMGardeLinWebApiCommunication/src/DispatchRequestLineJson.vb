''' <summary>
''' A requested line identified by DispatchRequestLineId that pairs product, pallet type and site
''' with a Decimal quantity, QuantityTypeCode and price.
''' </summary>
Public Class DispatchRequestLineJson
    Public Property DispatchRequestLineId As Integer
    Public Property Product As ProductJson
    Public Property PalletType As PalletTypeJson
    Public Property Site As SiteJson
    Public Property Quantity As Decimal
    Public Property QuantityTypeCode As String
    Public Property Price As Decimal
End Class
