''' <summary>
''' A product as order allocation matches it against order lines.
''' </summary>
Public Interface IAllocationProduct

    ''' <summary>
    ''' ID is typed Object, yet the id-based GetProductIdClosure overloads take and return Integer
    ''' ids, so a caller starting from ID must convert it.
    ''' </summary>
    Property ID As Object
    Property Weight As Decimal
    Property ExternalProductCode As String
    Property GradeId As Integer
    Property HandlingUnitId As Integer
    Property PackTypeId As Integer
    Property ProductColourId As Integer
    Property ProductGroupId As Integer
    Property VarietyId As Integer
    Property BrandId As Integer
    Property ProductSizeId As Integer
    Property OrderSizeId As Integer
    Property OrderVarietyId As Integer

    ''' <summary>
    ''' The overloads that take order lines also take allocation options. The id-based overloads
    ''' below take only a Boolean for order product mapping in place of the options.
    ''' </summary>
    Function GetProductIdClosure(line As IAllocationOrderLine, options As IOrderAllocationOptions) As IEnumerable(Of Integer)

    Function GetProductIdClosure(lines As IEnumerable(Of IAllocationOrderLine), options As IOrderAllocationOptions) As IEnumerable(Of Integer)

    Function GetProductIdClosure(productId As Integer, useOrderProductMapping As Boolean) As IEnumerable(Of Integer)

    Function GetProductIdClosure(productIds As IEnumerable(Of Integer), useOrderProductMapping As Boolean) As IEnumerable(Of Integer)

End Interface
