''' <summary>
''' One order line for mobile transfer: product, facility, ordered and despatched quantities, price,
''' comment and a SyncGuid, tied to its order by OrderId.
''' </summary>
<Serializable()>
Public Class MobileOrderLineModel
    Inherits BaseMobileModel

    Public Property OrderId As Integer
    Public Property ProductId As Integer
    Public Property FacilityId As Integer
    Public Property Quantity As Decimal
    Public Property Price As Decimal
    Public Property Comment As String
    Public Property SyncGuid As Guid
    Public Property DespatchedQuantity As Decimal

End Class
