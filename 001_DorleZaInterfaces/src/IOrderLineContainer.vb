''' <summary>
''' Exposes an ordered quantity next to an order line quantity; both are read-only.
''' </summary>
Public Interface IOrderLineContainer

    ReadOnly Property OrderedQuantity As Decimal
    ReadOnly Property OrderLineQuantity As Decimal

End Interface
