''' <summary>
''' An order line as order allocation fills it.
''' </summary>
Public Interface IAllocationOrderLine

    Property ID As Object
    Property FacilityId As Integer
    Property OrderUnitTypeId As Integer
    Property Quantity As Decimal
    Property Amount As Decimal
    ReadOnly Property Product As IAllocationProduct

    Function GetProductIdClosure(options As IOrderAllocationOptions) As IEnumerable(Of Integer)

    Function GetDespatchSubProductCount() As Integer

End Interface
